' Refreshes the captions of this ribbon form from the resource strings, then passes the language
' reset on to docked tab pages and to other open forms. The method first settles the culture and
' hands it to the connection layer. It then walks the ribbon one group at a time. Some groups are
' guarded by an item count and others by a Nothing check on each control, so a group that has not
' been built yet is skipped without error. Last, it calls ResetLanguage on every tab page and form
' whose type exposes the localization interface, and this form is left out.
#Region "Imports"

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Chart3D
Imports C1.Win.C1SuperTooltip
Imports C1.C1Excel
Imports C1.C1Report

Imports Cydalio.Win.Controls
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Common
Imports Cydalio.Win.Connection

#End Region

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Global.Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' The culture is set first, the ribbon captions follow, and the children come last, so each
    ''' docked page or form is reset after this form's own text has been refreshed.
    ''' </summary>
    Public Sub ResetLanguage() Implements Cydalio.Common.ILocalization.ResetLanguage
        Dim tabPage As C1.Win.C1Command.C1DockingTabPage
        Dim localizationType As Type
        Dim openForm As Object
        Dim formLocalizationType As Type

        ' Culture
        If mvarCulture Is Nothing Then
            ' When no culture has been stored, the value read from CurrentUICulture is replaced
            ' straight away by the next assignment, so only the newly built CultureInfo is kept in
            ' mvarCulture.
            mvarCulture = Global.System.Globalization.CultureInfo.CurrentUICulture
            mvarCulture = New Global.System.Globalization.CultureInfo("")
        End If
        ' The culture goes to the connection layer before any caption here is set, so connection
        ' dialogs opened later use the same culture as this form.
        Cydalio.Win.Connection.ConnectonCulture.ResetLanguage(CType(mvarCulture, Global.System.Globalization.CultureInfo))

        ' Pivot menu
        If Me.RGPivotOptionsDisplay.Items.Count > 0 Then
            ' These captions are set only when RGPivotOptionsDisplay already holds its buttons. While the
            ' group is empty they are left untouched and keep their old text until this method
            ' runs again after the menu is filled.
            MenuPivotDisplaySimple.Text = My.Resources.StrDisplaySimple
            MenuPivotDisplayPivot.Text = My.Resources.StrDisplayPivot
            MenuPivotDisplayTable.Text = My.Resources.StrDisplayTable
            MenuPivotShowHideHeaders.Text = My.Resources.StrShowHideHeaders
            MenuPivotShowHideRows.Text = My.Resources.StR471
            MenuPivotShowHideColumns.Text = My.Resources.StrShowHideColumns
            MenuAutoResizeRows.Text = My.Resources.StrAutoResizeRows
            MenuAutoResizeColumns.Text = My.Resources.StrAutoResizeColumns
        End If

        ' Functions
        If Me.RSBInsertFunctionsTop.Items.Count > 0 Then
            ' The single count check on RSBInsertFunctionsTop governs the items for all four
            ' placements (Top, Bottom, Left, Right). Those items are taken to exist whenever
            ' RSBInsertFunctionsTop has items. Static and dynamic Sums and Average share the
            ' same resources.
            RLStaticFunctionsTop.Text = My.Resources.StrStaticFunctions
            RLStaticFunctionsBottom.Text = My.Resources.StrStaticFunctions
            RLStaticFunctionsLeft.Text = My.Resources.StrStaticFunctions
            RLStaticFunctionsRight.Text = My.Resources.StrStaticFunctions
            RLDynamicFunctionsTop.Text = My.Resources.StrDynamicFunctions
            RLDynamicFunctionsBottom.Text = My.Resources.StrDynamicFunctions
            RLDynamicFunctionsLeft.Text = My.Resources.StrDynamicFunctions
            RLDynamicFunctionsRight.Text = My.Resources.StrDynamicFunctions
            RTBStaticFunctionsSumsTop.Text = My.Resources.StR2128
            RTBStaticFunctionsSumsBottom.Text = My.Resources.StR2128
            RTBStaticFunctionsSumsLeft.Text = My.Resources.StR2128
            RTBStaticFunctionsSumsRight.Text = My.Resources.StR2128
            RTBStaticFunctionsAverageTop.Text = My.Resources.StR2129
            RTBStaticFunctionsAverageBottom.Text = My.Resources.StR2129
            RTBStaticFunctionsAverageLeft.Text = My.Resources.StR2129
            RTBStaticFunctionsAverageRight.Text = My.Resources.StR2129
            RTBStaticFunctionsPercentInSeriesLeft.Text = My.Resources.StrPercentInSeries
            RTBStaticFunctionsPercentInSeriesRight.Text = My.Resources.StrPercentInSeries
            RTBStaticFunctionsPercentInSeriesTop.Text = My.Resources.StrPercentInSeries
            RTBStaticFunctionsPercentInSeriesBottom.Text = My.Resources.StrPercentInSeries
            RTBStaticFunctionsPercentInSetLeft.Text = My.Resources.StrPercentInSet
            RTBStaticFunctionsPercentInSetRight.Text = My.Resources.StrPercentInSet
            RTBStaticFunctionsPercentInSetTop.Text = My.Resources.StrPercentInSet
            RTBStaticFunctionsPercentInSetBottom.Text = My.Resources.StrPercentInSet
            RTBStaticFunctionsMaxLeft.Text = My.Resources.StrMaximum
            RTBStaticFunctionsMaxRight.Text = My.Resources.StrMaximum
            RTBStaticFunctionsMaxTop.Text = My.Resources.StrMaximum
            RTBStaticFunctionsMaxBottom.Text = My.Resources.StrMaximum
            RTBStaticFunctionsMinLeft.Text = My.Resources.StR1669
            RTBStaticFunctionsMinRight.Text = My.Resources.StR1669
            RTBStaticFunctionsMinTop.Text = My.Resources.StR1669
            RTBStaticFunctionsMinBottom.Text = My.Resources.StR1669
            RTBStaticFunctionsOccurencesLeft.Text = My.Resources.StR2639
            RTBStaticFunctionsOccurencesRight.Text = My.Resources.StR2639
            RTBStaticFunctionsOccurencesTop.Text = My.Resources.StR2639
            RTBStaticFunctionsOccurencesBottom.Text = My.Resources.StR2639
            RTBStaticFunctionsSTDDevLeft.Text = My.Resources.StR2130
            RTBStaticFunctionsSTDDevRight.Text = My.Resources.StR2130
            RTBStaticFunctionsSTDDevTop.Text = My.Resources.StR2130
            RTBStaticFunctionsSTDDevBottom.Text = My.Resources.StR2130
            RTBStaticFunctionsRankTop.Text = My.Resources.StrRank
            RTBStaticFunctionsRankBottom.Text = My.Resources.StrRank
            RTBStaticFunctionsRankLeft.Text = My.Resources.StrRank
            RTBStaticFunctionsRankRight.Text = My.Resources.StrRank
            RTBStaticFunctionsDifferenceTop.Text = My.Resources.StR2255
            RTBStaticFunctionsDifferenceBottom.Text = My.Resources.StR2255
            RTBStaticFunctionsDifferenceLeft.Text = My.Resources.StR2255
            RTBStaticFunctionsDifferenceRight.Text = My.Resources.StR2255
            RTBDynamicFunctionsSumsTop.Text = My.Resources.StR2128
            RTBDynamicFunctionsSumsBottom.Text = My.Resources.StR2128
            RTBDynamicFunctionsSumsLeft.Text = My.Resources.StR2128
            RTBDynamicFunctionsSumsRight.Text = My.Resources.StR2128
            RTBDynamicFunctionsAverageTop.Text = My.Resources.StR2129
            RTBDynamicFunctionsAverageBottom.Text = My.Resources.StR2129
            RTBDynamicFunctionsAverageLeft.Text = My.Resources.StR2129
            RTBDynamicFunctionsAverageRight.Text = My.Resources.StR2129
        End If

        ' Exceptions
        If Me.RSBExceptionsAnalysis.Items.Count > 0 Then
            ' The item captions are built by putting a fixed count ("10 " or "25 ") in front of a
            ' resource word. The percent captions are literal strings, so they read the same in
            ' every language.
            RLExceptionTop.Text = My.Resources.StrTop
            RBExceptionTop10Items.Text = "10 " & My.Resources.StR2631
            RBExceptionTop25Items.Text = "25 " & My.Resources.StR2631
            RBExceptionTop10Percent.Text = "10 %"
            RBExceptionTop25Percent.Text = "25 %"
            RLExceptionBottom.Text = My.Resources.StrBottom
            RBExceptionBottom10Items.Text = "10 " & My.Resources.StR2631
            RBExceptionBottom25Items.Text = "25 " & My.Resources.StR2631
            RBExceptionBottom10Percent.Text = "10 %"
            RBExceptionBottom25Percent.Text = "25 %"
            ' The average label reuses StR2129, the same resource as the Average function toggles
            ' above.
            RLExceptionAverage.Text = My.Resources.StR2129
            RBExceptionAverageAbove.Text = My.Resources.StR2634
            RBExceptionAverageBelow.Text = My.Resources.StrAverageBelow
        End If

        ' Data bars
        If Me.RSBDatabars.Items.Count > 0 Then
            ' StR112 is shared by the series buttons of data bars and icon sets, so changing that
            ' resource changes both captions.
            RBDataBarsSeries.Text = My.Resources.StR112
            RLDatabarsColor.Text = My.Resources.StrColor
            RCBDataBarsLineColor.Text = My.Resources.StrLineColor
            RCBDataBarsFillColor.Text = My.Resources.StrFillColor
        End If

        ' Icon sets
        If Me.RBIconSets.Items.Count > 0 Then
            ' This block is guarded by the icon sets button's own item count, not by a group, so
            ' the two captions are set only after the button's dropdown has been filled.
            RBIconSetsSeries.Text = My.Resources.StR112
            RBIconSetsView.Text = My.Resources.StrIconSetsView
        End If

        ' Segmentation
        If Not (RTBSegTypeSimple Is Nothing) Then RTBSegTypeSimple.Text = My.Resources.StrSegmentTypeSimple
        If Not (RTBSegTypeContribution Is Nothing) Then RTBSegTypeContribution.Text = My.Resources.StrSegmentTypeContribution
        ' The Members toggle uses StR2631, the same resource used as the item word in the
        ' exception captions.
        If Not (RTBSegTypeMembers Is Nothing) Then RTBSegTypeMembers.Text = My.Resources.StR2631
        If Not (RBSegViewSimulationSource Is Nothing) Then RBSegViewSimulationSource.Text = My.Resources.StrSimulationSource
        If Not (RBSegViewDefault Is Nothing) Then RBSegViewDefault.Text = My.Resources.StrDefaultView
        If Not (RBSegViewContribution Is Nothing) Then RBSegViewContribution.Text = My.Resources.StrContribution
        If Not (RBSegViewMembers Is Nothing) Then RBSegViewMembers.Text = My.Resources.StrMembers
        If Not (RLSegViewSegments Is Nothing) Then RLSegViewSegments.Text = My.Resources.StrSegments
        If Not (RTBSegAnalysisNodeSizeSmall Is Nothing) Then RTBSegAnalysisNodeSizeSmall.Text = My.Resources.StrSmall
        If Not (RTBSegAnalysisNodeSizeMedium Is Nothing) Then RTBSegAnalysisNodeSizeMedium.Text = My.Resources.StrMedium
        If Not (RTBSegAnalysisNodeSizeLarge Is Nothing) Then RTBSegAnalysisNodeSizeLarge.Text = My.Resources.StrLarge

        ' Distribution
        If Not (RBDistributionCheckAll Is Nothing) Then RBDistributionCheckAll.Text = My.Resources.StrCheckAll
        If Not (RBDistributionUnCheckAll Is Nothing) Then RBDistributionUnCheckAll.Text = My.Resources.StR2635
        If Not (RBDistributionRun Is Nothing) Then RBDistributionRun.Text = My.Resources.StR2636
        If Not (RBDistributionExplorer Is Nothing) Then RBDistributionExplorer.Text = My.Resources.StrDistributionExplorer
        If Not (RBDistributionShowRanges Is Nothing) Then RBDistributionShowRanges.Text = My.Resources.StR2633
        If Not (RBDistributionShowRangeData Is Nothing) Then RBDistributionShowRangeData.Text = My.Resources.StR2641
        If Not (RLLowAreaSegments Is Nothing) Then RLLowAreaSegments.Text = My.Resources.StrSegments
        If Not (RLLowAreaEndColor Is Nothing) Then RLLowAreaEndColor.Text = My.Resources.StrEndColor
        If Not (RLHighAreaSegments Is Nothing) Then RLHighAreaSegments.Text = My.Resources.StrSegments
        If Not (RLHighAreaEndColor Is Nothing) Then RLHighAreaEndColor.Text = My.Resources.StrEndColor
        If Not (RLParameters Is Nothing) Then RLParameters.Text = My.Resources.StrParameters
        ' The reference color label reuses the generic StrColor resource, which the data bars
        ' color label also uses.
        If Not (RLReferenceColor Is Nothing) Then RLReferenceColor.Text = My.Resources.StrColor

        ' Table styles
        If Me.RGSelectedField.Items.Count > 0 Then
            ' Table style captions depend on RGSelectedField already holding items. With
            ' an empty group nothing in this block runs.
            RLSelectedStyleTable.Text = My.Resources.StrTableStyle
            RBStlyeAxisRow.Text = My.Resources.StrAxisRow
            RBStlyeAxisColumn.Text = My.Resources.StR2438
            RLSelectedStyleData.Text = My.Resources.StrStyleData
            RBStyleDataCell.Text = My.Resources.StrDataCell
            RLSelectedStyleTotal.Text = My.Resources.StrTotals
            RBStlyeAxisRowTotal.Text = My.Resources.StR2637
            RBStlyeAxisColumnTotal.Text = My.Resources.StrAxisColumnTotal
            RBStyleDataCellRowTotal.Text = My.Resources.StrDataCellRowTotal
            RBStyleDataCellColumnTotal.Text = My.Resources.StrDataCellColumnTotal
            RLSelectedStyleOptions.Text = My.Resources.StrOptions
            ' The ellipsis is added after the localized word, so the resource holds only "More" in
            ' each language.
            RBStyleMore.Text = My.Resources.StrMore & "..."
        End If

        ' Save and load are checked for Nothing separately from the table style block above,
        ' so they are set even when RGSelectedField is empty.
        If Not (RBTableStyleSave Is Nothing) Then RBTableStyleSave.Text = My.Resources.StrTableStyleSave
        If Not (RBTableStyleLoad Is Nothing) Then RBTableStyleLoad.Text = My.Resources.StR2444

        ' Open documents, forms and explorers
        Try
            ' An exception thrown by any page's or form's ResetLanguage is caught by the empty
            ' Catch below. It ends both loops at that point, so the remaining pages and forms keep
            ' their old text, and the caller sees no error.
            If DockingTabFill.TabPages.Count > 0 Then
                For Each tabPage In DockingTabFill.TabPages
                    ' The interface is looked up by its simple name on the runtime type of the
                    ' page. Only pages whose type reports that interface are cast and reset, and
                    ' the others are passed over.
                    localizationType = tabPage.GetType().GetInterface(GetType(Cydalio.Common.ILocalization).Name)
                    If Not localizationType Is Nothing AndAlso localizationType.IsInterface Then
                        CType(tabPage, Cydalio.Common.ILocalization).ResetLanguage()
                    End If
                Next
            End If

            ' Application.OpenForms also lists this form, and this form implements the same
            ' interface.
            Dim openForms As FormCollection = Application.OpenForms
            If Not openForms Is Nothing AndAlso openForms.Count > 0 Then
                For Each openForm In openForms
                    ' Skipping this form is needed because calling its own ResetLanguage from here
                    ' would run this method again without end. The resulting stack overflow could
                    ' not be caught by the Try block.
                    If Not openForm Is Me Then
                        ' The same lookup by name used for tab pages decides which forms are
                        ' reset. Forms that do not report the interface are left unchanged.
                        formLocalizationType = openForm.GetType().GetInterface(GetType(Cydalio.Common.ILocalization).Name)
                        If Not formLocalizationType Is Nothing AndAlso formLocalizationType.IsInterface Then
                            CType(openForm, Cydalio.Common.ILocalization).ResetLanguage()
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
