' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Partial Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Components"

#End Region

#Region "Private Methods"

    Private Sub InitializeComponent_Ribbon()

        Me.RibbonApplicationMenu1.Visible = False
        Me.RibbonApplicationMenu1.Win7Look = True

        With Me.MenuHelp
            .Items.Clear()
        End With

        '
        ' RTStyles
        '
        Me.RTStyles.Name = "RTStyles"

        '
        ' RGPivotOptionsDisplay
        '
        Me.RGPivotOptionsDisplay.Groups.Add(Me.RGPivotOptionsShowHide)
        Me.RGPivotOptionsDisplay.Groups.Add(Me.RGPivotOptionsMore)
        Me.RGPivotOptionsDisplay.Name = "RGPivotOptionsDisplay"
        Me.RGPivotOptionsDisplay.Text = "Display"

        '
        ' RGPivotOptionsEditor
        '
        Me.RGPivotOptionsEditor.Name = "RGPivotOptionsEditor"
        Me.RGPivotOptionsEditor.Text = "Editor"

        '
        ' RTPivot
        '
        Me.RTPivot.Name = "RTPivot"
        Me.RTPivot.Text = "PivotTable Options"

        '
        ' RGPivotOptionsCalculations
        '
        Me.RGPivotOptionsCalculations.Groups.Add(Me.RGPivotDataRowAxis)
        Me.RGPivotOptionsCalculations.Groups.Add(Me.RGPivotDataColumnAxis)
        Me.RGPivotOptionsCalculations.Groups.Add(Me.RGPivotDataFilterAxis)
        Me.RGPivotOptionsCalculations.Name = "RGPivotOptionsCalculations"
        Me.RGPivotOptionsCalculations.Text = "Calculations"

        '
        ' RBPivotSwapAxis
        '
        Me.RBPivotSwapAxis.LargeImage = Global.Cydalio.ClearView.My.Resources.Resources.RibbonSwitchRowColumn
        Me.RBPivotSwapAxis.Name = "RBPivotSwapAxis"
        Me.RBPivotSwapAxis.Text = "Swap Axis"
        Me.RBPivotSwapAxis.ToolTip = "Swap Row / Column Axis Fields"

        '
        ' RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"

        '
        ' RBChangeDataSource
        '
        Me.RBChangeDataSource.LargeImage = Global.Cydalio.ClearView.My.Resources.Resources.RibbonChangeDataSource
        Me.RBChangeDataSource.Name = "RBChangeDataSource"
        Me.RBChangeDataSource.Text = "Change Data Source"
        Me.RBChangeDataSource.ToolTip = "Change PivotTable Data Source"

        '
        ' RibbonSeparator8
        '
        Me.RibbonSeparator8.Name = "RibbonSeparator8"

        '
        ' RSBFind
        '
        Me.RSBFind.Name = "RSBFind"
        Me.RSBFind.ToolTip = "Click here to Find"
        Me.RSBFind.ToolTipTitle = "Find"

        '
        ' RGPivotDataRowAxis
        '
        Me.RGPivotDataRowAxis.Name = "RGPivotDataRowAxis"

        '
        ' RGPivotDataColumnAxis
        '
        Me.RGPivotDataColumnAxis.Name = "RGPivotDataColumnAxis"

        '
        ' RGPivotDataFilterAxis
        '
        Me.RGPivotDataFilterAxis.Name = "RGPivotDataFilterAxis"

        '
        ' RGPivotOptionsShowHide
        '
        Me.RGPivotOptionsShowHide.LauncherToolTip = "Click here to show side panel"
        Me.RGPivotOptionsShowHide.Name = "RGPivotOptionsShowHide"
        Me.RGPivotOptionsShowHide.Text = "PivotTable"
        Me.RGPivotOptionsShowHide.ToolTip = "Click here to show PivotTable related options"

        '
        ' RGPivotOptionsMore
        '
        Me.RGPivotOptionsMore.Name = "RGPivotOptionsMore"
        Me.RGPivotOptionsMore.Text = "More"

        '
        ' RBShowEditor
        '
        Me.RBShowEditor.LargeImage = Global.Cydalio.ClearView.My.Resources.Resources.RibbonPivotOptionsShowEditor
        Me.RBShowEditor.Name = "RBShowEditor"
        Me.RBShowEditor.Text = "Show Editor"
        Me.RBShowEditor.ToolTip = "Click here to show the editor to write formulas."

        '
        ' RibbonMenu
        '
        Me.RibbonMenu.Position = 0
        Me.RibbonMenu.Text = (Common.ResourceManager.GetString("Lang.IF"))

        '
        ' RGSwapAxis
        '
        Me.RGSwapAxis.Name = "RGSwapAxis"
        Me.RGSwapAxis.Text = (Common.ResourceManager.GetString("Lang.Layout"))

        '
        ' RTConditionalAnalysis
        '
        Me.RTConditionalAnalysis.Appearance = C1.Win.C1Ribbon.RibbonTabAppearance.ContextualTab
        Me.RTConditionalAnalysis.ContextualTabGroup = Me.RTOptions
        Me.RTConditionalAnalysis.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.RTConditionalAnalysis.Name = "RTConditionalAnalysis"
        Me.RTConditionalAnalysis.Text = "Table Looks"

        '
        ' RTSegmentationAnalysis
        '
        Me.RTSegmentationAnalysis.Appearance = C1.Win.C1Ribbon.RibbonTabAppearance.ContextualTab
        Me.RTSegmentationAnalysis.ContextualTabGroup = Me.RTOptions
        Me.RTSegmentationAnalysis.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.RTSegmentationAnalysis.Name = "RTSegmentationAnalysis"
        Me.RTSegmentationAnalysis.Text = "Segmentation Analysis"

        '
        ' RTDistributionAnalysis
        '
        Me.RTDistributionAnalysis.Appearance = C1.Win.C1Ribbon.RibbonTabAppearance.ContextualTab
        Me.RTDistributionAnalysis.ContextualTabGroup = Me.RTOptions
        Me.RTDistributionAnalysis.Font = New System.Drawing.Font("Segoe UI", 8.25!)
        Me.RTDistributionAnalysis.Name = "RTDistributionAnalysis"
        Me.RTDistributionAnalysis.Text = "Distribution Analysis"

        '
        ' RGConditionalSelectedMeasure
        '
        Me.RGConditionalSelectedMeasure.Name = "RGConditionalSelectedMeasure"
        Me.RGConditionalSelectedMeasure.Text = "Selected Field"

        '
        ' RGFormat
        '
        Me.RGFormat.Name = "RGFormat"
        Me.RGFormat.Text = "Format"

        '
        ' RGDatabars
        '
        Me.RGDatabars.Name = "RGDatabars"
        Me.RGDatabars.Text = "Data Bars"

        '
        ' RGIconSets
        '
        Me.RGIconSets.Name = "RGIconSets"
        Me.RGIconSets.Text = "Classification via Icons"

        '
        ' RibbonGroup1
        '
        Me.RibbonGroup1.HasLauncherButton = True
        Me.RibbonGroup1.Name = "RibbonGroup1"

        '
        ' RGSegmentationSelectedMeasure3
        '
        Me.RGSegmentationSelectedMeasure3.Name = "RGSegmentationSelectedMeasure3"
        Me.RGSegmentationSelectedMeasure3.Text = "Selected Field"

        '
        ' RGSegementationBasedOn3
        '
        Me.RGSegementationBasedOn3.Name = "RGSegementationBasedOn3"
        Me.RGSegementationBasedOn3.Text = "Based on"

        '
        ' RGSegementation3View
        '
        Me.RGSegementation3View.Name = "RGSegementation3View"
        Me.RGSegementation3View.Text = "View"

        '
        ' RGDistributionSelectedMeasure
        '
        Me.RGDistributionSelectedMeasure.Name = "RGDistributionSelectedMeasure"
        Me.RGDistributionSelectedMeasure.Text = "Selected Field"

        '
        ' RGLowArea
        '
        Me.RGLowArea.Name = "RGLowArea"
        Me.RGLowArea.Text = "Low Area"

        '
        ' RGHighArea
        '
        Me.RGHighArea.Name = "RGHighArea"
        Me.RGHighArea.Text = "High Area"

        '
        ' RGReferencePoint
        '
        Me.RGReferencePoint.Name = "RGReferencePoint"

        '
        ' RTStyles
        '
        Me.RTStyles.Name = "RTStyles"
        Me.RTStyles.Text = "Chart Specific Settings"

        '
        ' RTSelectedField
        '
        Me.RTSelectedField.Appearance = C1.Win.C1Ribbon.RibbonTabAppearance.ContextualTab
        Me.RTSelectedField.ContextualTabGroup = Me.RTData
        Me.RTSelectedField.Name = "RTSelectedField"
        Me.RTSelectedField.Text = "Chart Specific Settings"

        '
        ' RGFont
        '
        Me.RGFont.Name = "FontGroup"
        Me.RGFont.Text = "Font"

        '
        ' RGTextEffect
        '
        Me.RGTextEffect.Name = "RGTextEffect"
        Me.RGTextEffect.Text = "Text Effects"

        '
        ' RGBorder
        '
        Me.RGBorder.Name = "RGBorder"
        Me.RGBorder.Text = "Border"

        '
        ' RGAlignment
        '
        Me.RGAlignment.Name = "RGAlignment"
        Me.RGAlignment.Text = "Alignment"

        '
        ' RGTableStyles
        '
        Me.RGTableStyles.Name = "RGTableStyles"
        Me.RGTableStyles.Text = "Table Styles"

        '
        ' RSBPivotStyle
        '
        Me.RSBPivotStyle.Name = "RSBPivotStyle"
        Me.RSBPivotStyle.ToolTip = "Apply any of the pre-defined PivotTable styles defined by the user"
        Me.RSBPivotStyle.ToolTipTitle = "PivotTable Styles"

        '
        ' RTFont
        '
        Me.RTFont.Name = "RTFont"

        '
        ' RTFontType
        '
        Me.RTFontType.Name = "RTFontType"

        '
        ' RCBFontNames
        '
        Me.RCBFontNames.DropDownStyle = C1.Win.C1Ribbon.RibbonComboBoxStyle.DropDownList
        Me.RCBFontNames.MaxDropDownItems = 10
        Me.RCBFontNames.Name = "RCBFontNames"
        Me.RCBFontNames.TextAreaWidth = 100

        '
        ' RTGFontType
        '
        Me.RTGFontType.Name = "RTGFontType"

        '
        ' RibbonSeparator13
        '
        Me.RibbonSeparator13.Name = "RibbonSeparator13"

        '
        ' RBBackColor
        '
        Me.RBBackColor.Name = "RBBackColor"

        '
        ' RBForeColor
        '
        Me.RBForeColor.Name = "RBForeColor"

        '
        ' RibbonToggleGroup1
        '
        Me.RibbonToggleGroup1.Name = "RibbonToggleGroup1"

        '
        ' RBBold
        '
        Me.RBBold.Name = "RBBold"
        Me.RBBold.Text = "Bold"

        '
        ' RBItalic
        '
        Me.RBItalic.Name = "RBItalic"
        Me.RBItalic.Text = "Italic"

        '
        ' RBUnderline
        '
        Me.RBUnderline.Name = "RBUnderline"
        Me.RBUnderline.Text = "Underline"

        '
        ' RTBTextEffectFlat
        '
        Me.RTBTextEffectFlat.Name = "RTBTextEffectFlat"

        '
        ' RTBTextEffectInset
        '
        Me.RTBTextEffectInset.Name = "RTBTextEffectInset"

        '
        ' RTBTextEffectRaised
        '
        Me.RTBTextEffectRaised.Name = "RTBTextEffectRaised"

        '
        ' RMBorders
        '
        Me.RMBorders.Name = "RMBorders"
        Me.RMBorders.Text = "Border"

        '
        ' RTBAlignVertical
        '
        Me.RTBAlignVertical.Name = "RTBAlignVertical"

        '
        ' RTBAlignHorizontal
        '
        Me.RTBAlignHorizontal.Name = "RTBAlignHorizontal"

        '
        ' RibbonToggleGroup2
        '
        Me.RibbonToggleGroup2.Name = "RibbonToggleGroup2"

        '
        ' RTBTop
        '
        Me.RTBTop.Name = "RTBTop"

        '
        ' RTBMiddle
        '
        Me.RTBMiddle.Name = "RTBMiddle"

        '
        ' RTBBottom
        '
        Me.RTBBottom.Name = "RTBBottom"

        '
        ' RTBNear
        '
        Me.RTBNear.Name = "RTBNear"

        '
        ' RTBCenter
        '
        Me.RTBCenter.Name = "RTBCenter"

        '
        ' RTBFar
        '
        Me.RTBFar.Name = "RTBFar"

        '
        ' RibbonQat
        '
        Me.RibbonQat.Visible = False

        '
        ' RGHome
        '
        Me.RGHome.Name = "RGHome"
        Me.RGHome.Text = "Home"

        '
        ' RGHistory
        '
        Me.RGHistory.Name = "RGHistory"

        '
        ' RGPivotInsertFunctions
        '
        Me.RGPivotInsertFunctions.Name = "RGPivotInsertFunctions"
        Me.RGPivotInsertFunctions.Text = "Insert Function"

        '
        ' RGRefresh
        '
        Me.RGRefresh.Name = "RGRefresh"

        '
        ' MenuSave
        '
        Me.MenuSave.Name = "MenuSave"

        '
        ' RibbonSeparator10
        '
        Me.RibbonSeparator10.Name = "RibbonSeparator10"

        '
        ' MenuSaveasExcel
        '
        Me.MenuSaveasExcel.Name = "MenuSaveasExcel"

        '
        ' RBHistoryFirst
        '
        Me.RBHistoryFirst.LargeImage = Global.Cydalio.ClearView.My.Resources.Resources.RibbonFirst
        Me.RBHistoryFirst.Name = "RBHistoryFirst"
        Me.RBHistoryFirst.Text = "First"
        Me.RBHistoryFirst.ToolTip = "Go to the fisrt Page"

        '
        ' RBHistoryPrevious
        '
        Me.RBHistoryPrevious.LargeImage = Global.Cydalio.ClearView.My.Resources.Resources.RibbonPrevious
        Me.RBHistoryPrevious.Name = "RBHistoryPrevious"
        Me.RBHistoryPrevious.Text = "Previous"
        Me.RBHistoryPrevious.ToolTip = "Go to the previous Page"

        '
        ' RBHistoryNext
        '
        Me.RBHistoryNext.LargeImage = Global.Cydalio.ClearView.My.Resources.Resources.RibbonNext
        Me.RBHistoryNext.Name = "RBHistoryNext"
        Me.RBHistoryNext.Text = "Next"
        Me.RBHistoryNext.ToolTip = "Go to the next Page"

        '
        ' RBHistoryLast
        '
        Me.RBHistoryLast.LargeImage = Global.Cydalio.ClearView.My.Resources.Resources.RibbonLast
        Me.RBHistoryLast.Name = "RBHistoryLast"
        Me.RBHistoryLast.Text = "Last"
        Me.RBHistoryLast.ToolTip = "Go to the last page"

        '
        ' RSBInsertFunctionsTop
        '
        Me.RSBInsertFunctionsTop.Name = "RSBInsertFunctionsTop"
        Me.RSBInsertFunctionsTop.ToolTip = "Click here to to insert Math (no restrictions) formulas as header / footer"
        Me.RSBInsertFunctionsTop.ToolTipTitle = "Top Insert Function"

        '
        ' RSBInsertFunctionsBottom
        '
        Me.RSBInsertFunctionsBottom.Name = "RSBInsertFunctionsBottom"
        Me.RSBInsertFunctionsBottom.ToolTip = "Click here to to insert Math (no restrictions) formulas as header / footer"
        Me.RSBInsertFunctionsBottom.ToolTipTitle = "Bottom Insert Function"

        '
        ' RibbonSeparator58
        '
        Me.RibbonSeparator58.Name = "RibbonSeparator58"

        '
        ' RSBInsertFunctionsLeft
        '
        Me.RSBInsertFunctionsLeft.Name = "RSBInsertFunctionsLeft"
        Me.RSBInsertFunctionsLeft.ToolTip = "Click here to to insert Math (no restrictions) formulas as header / footer"
        Me.RSBInsertFunctionsLeft.ToolTipTitle = "Top Insert Function"

        '
        ' RSBInsertFunctionsRight
        '
        Me.RSBInsertFunctionsRight.Name = "RSBInsertFunctionsRight"
        Me.RSBInsertFunctionsRight.ToolTip = "Click here to to insert Math (no restrictions) formulas as header / footer"
        Me.RSBInsertFunctionsRight.ToolTipTitle = "Top Insert Function"

        '
        ' RBRefresh
        '
        Me.RBRefresh.LargeImage = Global.Cydalio.ClearView.My.Resources.Resources.RibbonRefresh
        Me.RBRefresh.Name = "RBRefresh"
        Me.RBRefresh.Text = "Change Data Source"
        Me.RBRefresh.ToolTip = "Click here to change data source of this pivottable"
        Me.RBRefresh.ToolTipTitle = "Refresh"

        '
        ' RSBPivotOptions
        '
        Me.RSBPivotOptions.Name = "RSBPivotOptions"

        '
        ' RTOptions
        '
        Me.RTOptions.Items.Add(Me.RTPivot)
        Me.RTOptions.Items.Add(Me.RTFormat)
        Me.RTOptions.Items.Add(Me.RTStyles)
        Me.RTOptions.Name = "RTOptions"

        '
        ' RibbonStatusBar
        '
        Me.RibbonStatusBar.LeftPaneItems.Add(Me.SBPanelStatus)

        Me.RTData.Name = "RTData"
    End Sub

#End Region

End Class
