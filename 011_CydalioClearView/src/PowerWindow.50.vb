' Left out (README): written for another window designer (GetWord captions, status labels and table members this window does not hold); the plain version of the member is in PowerWindow.Gaps.vb.
#Region "Imports"
Imports C1.Win.C1Command
Imports Cydalio.Common
#End Region 'Imports

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    ''' <summary>
    ''' Puts translated captions on this window's ribbon items, labels and menus by passing fixed
    ''' keys through GetWord. It then asks docked chart tab pages and other open forms that
    ''' implement ILocalization to do the same, and finally repaints the menu strips. Each call
    ''' overwrites every caption rather than appending to it, so calling it again after a language
    ''' change replaces the old text instead of stacking onto it.
    ''' </summary>
    Public Sub ResetLanguage() Implements ILocalization.ResetLanguage
        ' Some captions join several lookups with fixed separators that are not themselves
        ' translated; if each key came back unchanged, this would read "Highlight In Chart: Add
        ' Custom".
        RelationalDynamicComputedMember.Text = GetWord("Highlight In Chart") & ": " & GetWord("Add") & " " & GetWord("Custom")
        IrrSubSystemsImportConnection.Text = GetWord("Import") & " " & GetWord("Connection")
        ' The slash goes between the two translated words, giving "Show Locale/Total" when the
        ' keys pass through unchanged.
        SpreadsheetActionsShowLocaleTotals.Text = GetWord("Show") & " " & GetWord("Locale") & "/" & GetWord("Total")
        ' The top Open action gets only "Open", while the left one near the end of this method
        ' gets the combined "Open/Open All" caption.
        ExplorerActionsOpenTop.Text = GetWord("Open")
        GridActionsHideSelectedRows.Text = GetWord("Hide") & " " & GetWord("Rows")
        RtbStyleMoreOptionsUtilities.Text = GetWord("Style Utilities")
        ChartActionsVariablePointsFormat.Text = GetWord("Points") & " " & GetWord("Format")
        ManageActionsManageCharts.Text = GetWord("Manage") & " " & GetWord("Charts")
        ChartActionsExcludeExtremes.Text = GetWord("Exclude Extremes")
        ChartActionsCustomizeGrid.Text = GetWord("Apply Alternate Format")
        RTBSegViewContribution.Text = GetWord("Contribution Data")
        ExcludeExtremesLayoutApplyScales.Text = GetWord("Apply Scales")
        ChartActionsExportSource.Text = GetWord("Export Source")
        GridActionsBuildWhereSelected.Text = GetWord("Build") & " " & GetWord("Where Condition")
        RtbStyleEffectsCellHighLightBlue.Text = GetWord("Blue")
        ChartActionsPivotPrepareData.Text = GetWord("Prepare Data")

        'Ribbon Section Group
        ExplorerTab.Text = GetWord("Tool Box")
        ' These tab, group and import captions are assigned without a Nothing check, so the
        ' members must already exist when this runs, unlike the segmentation and distribution
        ' members further down.
        DisplayManageSectionGroup.Text = GetWord("Display Manage")

        ImportsCSU.Text = GetWord("Central Store")
        MiSegmentationSetup.Text = GetWord("Setup")
        MiSegmentationRefresh.Text = GetWord("Refresh")

        IMsetupticketstyleTableName.Text = GetWord("Table")
        IMsetupstandardterms.Text = "Setup " & GetWord("Standard_Terms")
        IMNewpackage.Text = GetWord("New")
        ' This uses the same "Standard_Terms" key as the setup item above it, so both items change
        ' together when that translation changes.
        IMAddterms.Text = GetWord("Add") & " " & GetWord("Standard_Terms")

        'Static and Dynamic Functions
        If FunctionsMenu.Items.Count > 0 Then
            ' These captions are only set once FunctionsMenu holds items. The Top, Bottom, Left
            ' and Right copies of each entry get the same key, so every placement shows identical
            ' text.
            RLStaticFunctionsTop.Text = GetWord("Parameters")
            RLStaticFunctionsBottom.Text = GetWord("Parameters")
            RLStaticFunctionsLeft.Text = GetWord("Parameters")
            RLStaticFunctionsRight.Text = GetWord("Parameters")
            RLDynamicFunctionsTop.Text = GetWord("Dynamic Functions")
            RLDynamicFunctionsBottom.Text = GetWord("Dynamic Functions")
            RLDynamicFunctionsLeft.Text = GetWord("Dynamic Functions")
            RLDynamicFunctionsRight.Text = GetWord("Dynamic Functions")

            RTBStaticFunctionsSumsTop.Text = GetWord("Sums")
            RTBStaticFunctionsSumsBottom.Text = GetWord("Sums")
            RTBStaticFunctionsSumsLeft.Text = GetWord("Sums")
            RTBStaticFunctionsSumsRight.Text = GetWord("Sums")
            RTBStaticFunctionsAverageTop.Text = GetWord("Average")
            RTBStaticFunctionsAverageBottom.Text = GetWord("Average")
            RTBStaticFunctionsAverageLeft.Text = GetWord("Average")
            RTBStaticFunctionsAverageRight.Text = GetWord("Average")
            RTBStaticFunctionsPercentInSeriesLeft.Text = GetWord("Percent In Series")
            RTBStaticFunctionsPercentInSeriesRight.Text = GetWord("Percent In Series")
            RTBStaticFunctionsPercentInSeriesTop.Text = GetWord("Percent In Series")
            RTBStaticFunctionsPercentInSeriesBottom.Text = GetWord("Percent In Series")
            RTBStaticFunctionsPercentInSetLeft.Text = GetWord("Percent In Set")
            RTBStaticFunctionsPercentInSetRight.Text = GetWord("Percent In Set")
            RTBStaticFunctionsPercentInSetTop.Text = GetWord("Percent In Set")
            RTBStaticFunctionsPercentInSetBottom.Text = GetWord("Percent In Set")
            RTBStaticFunctionsMaxLeft.Text = GetWord("Max")
            RTBStaticFunctionsMaxRight.Text = GetWord("Max")
            RTBStaticFunctionsMaxTop.Text = GetWord("Max")
            RTBStaticFunctionsMaxBottom.Text = GetWord("Max")
            RTBStaticFunctionsMinLeft.Text = GetWord("Min")
            RTBStaticFunctionsMinRight.Text = GetWord("Min")
            RTBStaticFunctionsMinTop.Text = GetWord("Min")
            RTBStaticFunctionsMinBottom.Text = GetWord("Min")
            RTBStaticFunctionsOccurencesLeft.Text = GetWord("Occurences")
            RTBStaticFunctionsOccurencesRight.Text = GetWord("Occurences")
            RTBStaticFunctionsOccurencesTop.Text = GetWord("Occurences")
            RTBStaticFunctionsOccurencesBottom.Text = GetWord("Occurences")
            ' A period is appended after the lookup, so an unchanged key shows as "STDDev.".
            RTBStaticFunctionsSTDDevLeft.Text = GetWord("STDDev") & "."
            RTBStaticFunctionsSTDDevRight.Text = GetWord("STDDev") & "."
            RTBStaticFunctionsSTDDevTop.Text = GetWord("STDDev") & "."
            RTBStaticFunctionsSTDDevBottom.Text = GetWord("STDDev") & "."
            RTBStaticFunctionsRankTop.Text = GetWord("Rank")
            RTBStaticFunctionsRankBottom.Text = GetWord("Rank")
            RTBStaticFunctionsRankLeft.Text = GetWord("Rank")
            RTBStaticFunctionsRankRight.Text = GetWord("Rank")
            RTBStaticFunctionsDifferenceTop.Text = GetWord("Difference")
            RTBStaticFunctionsDifferenceBottom.Text = GetWord("Difference")
            RTBStaticFunctionsDifferenceLeft.Text = GetWord("Difference")
            RTBStaticFunctionsDifferenceRight.Text = GetWord("Difference")

            ' The dynamic set only covers Sums and Average, so only these eight captions are
            ' translated under the dynamic group.
            RTBDynamicFunctionsSumsTop.Text = GetWord("Sums")
            RTBDynamicFunctionsSumsBottom.Text = GetWord("Sums")
            RTBDynamicFunctionsSumsLeft.Text = GetWord("Sums")
            RTBDynamicFunctionsSumsRight.Text = GetWord("Sums")
            RTBDynamicFunctionsAverageTop.Text = GetWord("Average")
            RTBDynamicFunctionsAverageBottom.Text = GetWord("Average")
            RTBDynamicFunctionsAverageLeft.Text = GetWord("Average")
            RTBDynamicFunctionsAverageRight.Text = GetWord("Average")
        End If

        'Segmentation
        If Not RTBSegTypeSimple Is Nothing Then
            ' Each segmentation member is checked for Nothing on its own, so a missing member is
            ' skipped without stopping the captions after it.
            RTBSegTypeSimple.Text = GetWord("Simple Set")
        End If
        If Not RTBSegTypeContribution Is Nothing Then
            RTBSegTypeContribution.Text = GetWord("Segment Contribution")
        End If
        If Not RTBSegTypeMembers Is Nothing Then
            RTBSegTypeMembers.Text = GetWord("On Segment Members")
        End If
        If Not RBSegViewSimulationSource Is Nothing Then
            RBSegViewSimulationSource.Text = GetWord("Simulation Source")
        End If
        If Not RBSegViewDefault Is Nothing Then
            RBSegViewDefault.Text = GetWord("Segment Simple")
        End If
        If Not RBSegViewContribution Is Nothing Then
            RBSegViewContribution.Text = GetWord("Segment Contribution")
        End If
        If Not RBSegViewMembers Is Nothing Then
            RBSegViewMembers.Text = GetWord("Members")
        End If
        If Not RLSegViewSegments Is Nothing Then
            ' This uses the same "Low Area Segments" key as RLLowAreaSegments in the distribution
            ' block, so both labels always read alike.
            RLSegViewSegments.Text = GetWord("Low Area Segments")
        End If

        'Distribution
        If Not RBDistributionCheckAll Is Nothing Then
            ' Distribution members are guarded one by one in the same way as the segmentation
            ' members above.
            RBDistributionCheckAll.Text = GetWord("Select All")
        End If
        If Not RBDistributionUnCheckAll Is Nothing Then
            RBDistributionUnCheckAll.Text = GetWord("Unselect All")
        End If
        If Not RBDistributionRun Is Nothing Then
            RBDistributionRun.Text = GetWord("Run")
        End If
        If Not RBDistributionExplorer Is Nothing Then
            RBDistributionExplorer.Text = GetWord("Dist. Explorer")
        End If
        If Not RBDistributionShowRanges Is Nothing Then
            RBDistributionShowRanges.Text = GetWord("Show Ranges")
        End If
        If Not RBDistributionShowRangeData Is Nothing Then
            RBDistributionShowRangeData.Text = GetWord("Show Range Data")
        End If
        If Not RLLowAreaSegments Is Nothing Then
            RLLowAreaSegments.Text = GetWord("Low Area Segments")
        End If
        If Not RLLowAreaEndColor Is Nothing Then
            RLLowAreaEndColor.Text = GetWord("Low Area End Color")
        End If
        If Not RLHighAreaSegments Is Nothing Then
            RLHighAreaSegments.Text = GetWord("High Area Segments")
        End If
        If Not RLHighAreaEndColor Is Nothing Then
            RLHighAreaEndColor.Text = GetWord("High Area End Color")
        End If

        'Relational Parameters
        If Not RLParameters Is Nothing Then
            RLParameters.Text = GetWord("Parameters")
        End If
        If Not RLReferenceColor Is Nothing Then
            RLReferenceColor.Text = GetWord("Reference Color")
        End If

        'Style Options
        If StyleMenu.Items.Count > 0 Then
            ' The style captions depend on StyleMenu having items. The axis buttons and the
            ' data-cell buttons share the "Row Total" and "Column Total" keys.
            RLSelectedStyleTable.Text = GetWord("Table")
            RBStlyeAxisRow.Text = GetWord("Row")
            RBStlyeAxisColumn.Text = GetWord("Column")
            RLSelectedStyleData.Text = GetWord("Data")
            RBStyleDataCell.Text = GetWord("Cell")
            RLSelectedStyleTotal.Text = GetWord("Total")
            RBStlyeAxisRowTotal.Text = GetWord("Row Total")
            RBStlyeAxisColumnTotal.Text = GetWord("Column Total")
            RBStyleDataCellRowTotal.Text = GetWord("Row Total")
            RBStyleDataCellColumnTotal.Text = GetWord("Column Total")
            RLSelectedStyleOptions.Text = GetWord("Selected Style Options")
            ' The ellipsis is added after translation, e.g. "More...".
            RBStyleMore.Text = GetWord("More") & "..."
        End If

        ' The template Save and Load buttons are checked for Nothing separately from the StyleMenu
        ' item count, so they are translated even when that menu is empty.
        If Not RBTableStyleSave Is Nothing Then
            RBTableStyleSave.Text = GetWord("Save Style Template")
        End If
        If Not RBTableStyleLoad Is Nothing Then
            RBTableStyleLoad.Text = GetWord("Load Style Template")
        End If

        ExplorerActionsOpenLeft.Text = GetWord("Open") & "/" & GetWord("Open All")

        ' If any exception occurs while tab pages or other forms are re-translated, the remaining
        ' pages and forms are not handled and the error is discarded. Captions already assigned
        ' above keep their new text.
        Try
            'Tab pages that support localization
            If ChartDockingTabs.TabPages.Count > 0 Then
                For Each TabPage As C1DockingTabPage In ChartDockingTabs.TabPages
                    ' GetInterface(String) finds an interface by its simple name only. An
                    ' interface with the same name from another namespace would pass this check,
                    ' and the CType cast below would then throw and end up in the Catch.
                    Dim PageInterface As Type = TabPage.GetType.GetInterface(GetType(ILocalization).Name)
                    If Not PageInterface Is Nothing AndAlso PageInterface.IsInterface Then
                        ' Each qualifying tab page translates its own contents through its own
                        ' ResetLanguage.
                        CType(TabPage, ILocalization).ResetLanguage()
                    End If
                Next
            End If

            'Other open windows that support localization
            Dim OpenForms As FormCollection = Application.OpenForms
            ' Application.OpenForms also lists this window, so the loop below has to skip it.
            If Not OpenForms Is Nothing AndAlso OpenForms.Count > 0 Then
                For Each OpenForm As Object In OpenForms
                    ' Calling ResetLanguage on this window here would run this same method again
                    ' and walk the open forms once more, without end.
                    If OpenForm Is Me Then Continue For
                    Dim FormInterface As Type = OpenForm.GetType.GetInterface(GetType(ILocalization).Name)
                    If Not FormInterface Is Nothing AndAlso FormInterface.IsInterface Then
                        ' Each other form handles its own translation; the loop only triggers it.
                        CType(OpenForm, ILocalization).ResetLanguage()
                    End If
                Next
            End If

            ' The strips are repainted so they show the new text, and each one is checked for
            ' Nothing because a form need not have a main or context menu strip.
            If Not MainMenuStrip Is Nothing Then MainMenuStrip.Refresh()
            If Not ContextMenuStrip Is Nothing Then ContextMenuStrip.Refresh()
        Catch ex As Exception
        End Try
    End Sub

End Class
