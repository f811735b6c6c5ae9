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
    ''' Re-applies every translated caption and tooltip of the ribbon and docking panels, then
    ''' asks open pages, other open forms and the explorers to do the same. Calling it again is
    ''' harmless, since every step only overwrites text.
    ''' </summary>
    Public Sub ResetLanguage() Implements Cydalio.Common.ILocalization.ResetLanguage
        Dim tabPage As C1.Win.C1Command.C1DockingTabPage
        Dim localizationType As Type
        Dim openForm As Object
        Dim formLocalizationType As Type

        ' Culture
        If mvarCulture Is Nothing Then
            mvarCulture = Global.System.Globalization.CultureInfo.CurrentUICulture
            mvarCulture = New Global.System.Globalization.CultureInfo("")
        End If
        ' mvarCulture is never Nothing here, because the block above fills it when empty. It
        ' is passed on before any caption is set.
        Cydalio.Win.Connection.ConnectonCulture.ResetLanguage(CType(mvarCulture, Global.System.Globalization.CultureInfo))

        ' Docking panels
        DockPanel1.TabPage.ToolTipText = My.Resources.Caption001
        ' Each docking panel tab uses one resource for both caption and tooltip, so the two
        ' always match after a language switch.
        DockPanel1.TabPage.Text = My.Resources.Caption001
        DockPanel2.TabPage.ToolTipText = My.Resources.Caption002
        DockPanel2.TabPage.Text = My.Resources.Caption002
        DockPanel3.TabPage.ToolTipText = My.Resources.Caption003
        DockPanel3.TabPage.Text = My.Resources.Caption003
        ' The combo box is checked for Nothing, so the method can run before it exists.
        If Not (RibbonComboBox1 Is Nothing) Then RibbonComboBox1.Text = My.Resources.Caption004

        ' Ribbon tabs and groups
        RibbonTab1.Text = My.Resources.Caption005
        RibbonTab2.Text = My.Resources.StrOptions
        RibbonTab3.Text = My.Resources.StrStyleData
        RibbonTab4.Text = My.Resources.StrParameters
        RibbonGroup1.Text = My.Resources.Caption006
        RibbonTab5.Text = My.Resources.Caption007
        RibbonTab6.Text = My.Resources.Caption008
        RibbonTab7.Text = My.Resources.Caption009
        RibbonTab8.Text = My.Resources.Caption010
        RibbonTab9.Text = My.Resources.Caption011
        RibbonGroup2.Text = My.Resources.Caption012
        RibbonTab10.Text = My.Resources.Caption012
        RibbonGroup3.Text = My.Resources.Caption013
        RibbonTab11.Text = My.Resources.Caption014
        RibbonTab12.Text = My.Resources.Caption015
        RibbonGroup4.Text = My.Resources.StrDisplayTable

        ' Ribbon items
        RibbonMenu1.Text = My.Resources.Caption016
        MenuCommand1.Text = My.Resources.Caption016
        RibbonButton1.Text = My.Resources.Caption017
        RibbonButton1.ToolTip = My.Resources.Caption018
        MenuCommand2.Text = My.Resources.Caption003
        RibbonButton2.Text = My.Resources.Caption019
        RibbonButton3.Text = My.Resources.Caption020
        RibbonButton3.ToolTip = My.Resources.Caption021
        RibbonButton4.Text = My.Resources.Caption020
        RibbonSplitButton1.Text = My.Resources.Caption022
        RibbonSplitButton1.ToolTip = My.Resources.Caption023
        RibbonSplitButton2.Text = My.Resources.Caption022
        RibbonButton5.Text = My.Resources.Caption024
        RibbonButton5.ToolTip = My.Resources.Caption025
        RibbonButton6.Text = My.Resources.Caption008
        RibbonButton6.ToolTip = My.Resources.Caption026
        RibbonButton7.Text = My.Resources.StrRank
        RibbonButton7.ToolTip = My.Resources.Caption027
        RibbonMenu2.Text = My.Resources.Caption028
        RibbonButton8.Text = My.Resources.Caption029
        RibbonButton8.ToolTip = My.Resources.Caption030
        RibbonButton9.Text = My.Resources.Caption031
        RibbonButton9.ToolTip = My.Resources.Caption032
        RibbonButton10.Text = My.Resources.StrTableStyleSave
        RibbonSplitButton3.Text = My.Resources.Caption033
        RibbonButton63.ToolTip = My.Resources.Caption034
        RibbonButton11.Text = My.Resources.Caption035
        RibbonButton11.ToolTip = My.Resources.Caption036
        RibbonButton12.Text = My.Resources.StrOptions
        RibbonButton13.Text = My.Resources.Caption037
        MenuCommand3.Text = My.Resources.Caption038
        RibbonSplitButton4.Text = My.Resources.Caption039
        RibbonLabel1.Text = My.Resources.Caption040
        RibbonButton14.Text = My.Resources.Caption041
        RibbonButton15.Text = My.Resources.Caption042
        RibbonButton16.Text = My.Resources.Caption043
        RibbonSplitButton5.Text = My.Resources.Caption044
        RibbonSplitButton6.Text = My.Resources.Caption045
        RibbonButton17.Text = My.Resources.Caption046
        RibbonButton18.Text = My.Resources.Caption047
        RibbonButton19.Text = My.Resources.Caption048
        RibbonButton20.Text = My.Resources.Caption049
        RibbonButton21.Text = My.Resources.Caption050
        RibbonButton22.Text = My.Resources.Caption051
        RibbonButton23.Text = My.Resources.Caption052
        RibbonMenu3.Text = My.Resources.Caption053
        RibbonLabel2.Text = My.Resources.Caption054
        RibbonButton24.Text = My.Resources.Caption053
        RibbonButton24.ToolTip = My.Resources.Caption055
        RibbonButton25.Text = My.Resources.Caption056
        RibbonButton25.ToolTip = My.Resources.Caption057
        RibbonButton26.Text = My.Resources.Caption058
        RibbonButton26.ToolTip = My.Resources.Caption059
        RibbonButton27.Text = My.Resources.Caption060
        RibbonButton27.ToolTip = My.Resources.Caption061
        RibbonMenu4.Text = My.Resources.Caption062
        RibbonLabel3.Text = My.Resources.Caption063
        RibbonButton28.Text = My.Resources.Caption064
        RibbonButton28.ToolTip = My.Resources.Caption065
        RibbonButton29.Text = My.Resources.Caption066
        RibbonButton29.ToolTip = My.Resources.Caption036
        RibbonMenu5.Text = My.Resources.Caption067
        RibbonButton64.ToolTip = My.Resources.Caption068
        RibbonMenu6.Text = My.Resources.Caption069
        RibbonButton65.ToolTip = My.Resources.Caption070
        RibbonButton66.ToolTip = My.Resources.Caption071
        RibbonSplitButton7.Text = My.Resources.Caption072
        RibbonLabel4.Text = My.Resources.Caption073
        RibbonButton30.Text = My.Resources.Caption041
        RibbonButton31.Text = My.Resources.Caption042
        RibbonButton32.Text = My.Resources.Caption043
        MenuCommand4.Text = My.Resources.Caption074
        MenuCommand5.Text = My.Resources.Caption075
        MenuCommand6.Text = My.Resources.StrOptions
        MenuCommand7.Text = My.Resources.Caption076
        MenuCommand8.Text = My.Resources.Caption014
        MenuCommand9.Text = My.Resources.Caption077
        MenuCommand10.Text = My.Resources.Caption078
        MenuCommand11.Text = My.Resources.Caption079
        RibbonButton33.Text = My.Resources.StrOptions
        RibbonButton34.Text = My.Resources.Caption076
        ' Only the first part comes from resources. The " 2D" suffix is a fixed literal in
        ' every language.
        RibbonSplitButton8.Text = My.Resources.Caption014 & " 2D"
        RibbonButton35.Text = My.Resources.Caption077
        RibbonSplitButton9.Text = My.Resources.Caption080

        ' Pivot menu
        If MenuCommand4.CommandLinks.Count > 0 Then
            ' These captions are set only when MenuCommand4 already holds links. While the
            ' menu is empty they are left untouched and keep their old text until this method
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

        MenuCommand12.Text = My.Resources.Caption081
        RibbonSplitButton10.Text = My.Resources.StrTop
        RibbonSplitButton11.Text = My.Resources.StrBottom
        RibbonSplitButton12.Text = My.Resources.Caption082
        RibbonSplitButton13.Text = My.Resources.Caption083

        ' Functions
        If RibbonSplitButton10.Items.Count > 0 Then
            ' The single count check on RibbonSplitButton10 governs the items for all four
            ' placements (Top, Bottom, Left, Right). Those items are taken to exist whenever
            ' RibbonSplitButton10 has items. Static and dynamic Sums and Average share the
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

        MenuCommand13.Text = My.Resources.Caption084
        MenuCommand14.Text = My.Resources.Caption085
        RibbonMenu7.Text = My.Resources.Caption086
        RibbonMenu8.Text = My.Resources.Caption087
        RibbonButton36.Text = My.Resources.Caption086
        RibbonButton37.Text = My.Resources.Caption087
        RibbonButton38.Text = My.Resources.Caption088
        MenuCommand15.Text = My.Resources.Caption089
        RibbonButton39.Text = My.Resources.Caption090
        RibbonButton40.Text = My.Resources.Caption091
        RibbonButton41.Text = My.Resources.Caption092
        RibbonButton42.Text = My.Resources.Caption093
        MenuCommand16.Text = My.Resources.Caption078
        RibbonButton43.Text = My.Resources.Caption094
        RibbonButton44.Text = My.Resources.Caption095
        RibbonSplitButton14.Text = My.Resources.Caption096
        MenuCommand17.Text = My.Resources.StrIconSetsView
        RibbonSplitButton15.Text = My.Resources.Caption097
        RibbonSplitButton16.Text = My.Resources.Caption098
        MenuCommand18.Text = My.Resources.StrAxisRow
        MenuCommand19.Text = My.Resources.StR2438
        MenuCommand20.Text = My.Resources.Caption012
        MenuCommand17.Text = My.Resources.StrIconSetsView
        MenuCommand21.Text = My.Resources.Caption099
        MenuCommand22.Text = My.Resources.Caption100
        MenuCommand23.Text = My.Resources.Caption101
        MenuCommand24.Text = My.Resources.Caption102
        MenuCommand25.Text = My.Resources.Caption103
        RibbonMenu14.Text = My.Resources.Caption100
        RibbonSplitButton17.Text = My.Resources.Caption101

        ' Exceptions
        If RibbonSplitButton17.Items.Count > 0 Then
            RLExceptionTop.Text = My.Resources.StrTop
            ' Only the unit word is translated. The counts ("10 ", "25 ") and the percent
            ' captions ("10 %", "25 %") are fixed literals and read the same in every
            ' language.
            RBExceptionTop10Items.Text = "10 " & My.Resources.StR2631
            RBExceptionTop25Items.Text = "25 " & My.Resources.StR2631
            RBExceptionTop10Percent.Text = "10 %"
            RBExceptionTop25Percent.Text = "25 %"
            RLExceptionBottom.Text = My.Resources.StrBottom
            RBExceptionBottom10Items.Text = "10 " & My.Resources.StR2631
            RBExceptionBottom25Items.Text = "25 " & My.Resources.StR2631
            RBExceptionBottom10Percent.Text = "10 %"
            RBExceptionBottom25Percent.Text = "25 %"
            RLExceptionAverage.Text = My.Resources.StR2129
            RBExceptionAverageAbove.Text = My.Resources.StR2634
            RBExceptionAverageBelow.Text = My.Resources.StrAverageBelow
        End If

        RibbonSplitButton18.Text = My.Resources.Caption102

        ' Data bars
        If RibbonSplitButton18.Items.Count > 0 Then
            ' RBIconSetsSeries is also set in the icon sets block with the same resource, so
            ' it gets its caption when either split button has items.
            RBIconSetsSeries.Text = My.Resources.StR112
            RLDatabarsColor.Text = My.Resources.StrColor
            RCBDataBarsLineColor.Text = My.Resources.StrLineColor
            RCBDataBarsFillColor.Text = My.Resources.StrFillColor
        End If

        RibbonSplitButton19.Text = My.Resources.Caption103

        ' Icon sets
        If RibbonSplitButton19.Items.Count > 0 Then
            RBIconSetsSeries.Text = My.Resources.StR112
            RBIconSetsView.Text = My.Resources.StrIconSetsView
        End If

        RibbonMenu9.Text = My.Resources.Caption104
        RibbonMenu10.Text = My.Resources.Caption105
        RibbonMenu11.Text = My.Resources.StrIconSetsView
        MenuCommand26.Text = My.Resources.Caption099
        MenuCommand27.Text = My.Resources.Caption106
        MenuCommand28.Text = My.Resources.StrIconSetsView

        ' Segmentation
        If Not (RTBSegTypeSimple Is Nothing) Then RTBSegTypeSimple.Text = My.Resources.StrSegmentTypeSimple
        ' Each segmentation item is tested on its own, so any of them may be absent without
        ' skipping the others.
        If Not (RTBSegTypeContribution Is Nothing) Then RTBSegTypeContribution.Text = My.Resources.StrSegmentTypeContribution
        If Not (RTBSegTypeMembers Is Nothing) Then RTBSegTypeMembers.Text = My.Resources.StR2631
        If Not (RBSegViewSimulationSource Is Nothing) Then RBSegViewSimulationSource.Text = My.Resources.StrSimulationSource
        If Not (RBSegViewDefault Is Nothing) Then RBSegViewDefault.Text = My.Resources.StrDefaultView
        If Not (RBSegViewContribution Is Nothing) Then RBSegViewContribution.Text = My.Resources.StrContribution
        If Not (RBSegViewMembers Is Nothing) Then RBSegViewMembers.Text = My.Resources.StrMembers
        If Not (RLSegViewSegments Is Nothing) Then RLSegViewSegments.Text = My.Resources.StrSegments
        If Not (RTBSegAnalysisNodeSizeSmall Is Nothing) Then RTBSegAnalysisNodeSizeSmall.Text = My.Resources.StrSmall
        If Not (RTBSegAnalysisNodeSizeMedium Is Nothing) Then RTBSegAnalysisNodeSizeMedium.Text = My.Resources.StrMedium
        If Not (RTBSegAnalysisNodeSizeLarge Is Nothing) Then RTBSegAnalysisNodeSizeLarge.Text = My.Resources.StrLarge

        MenuCommand29.Text = My.Resources.Caption099
        MenuCommand30.Text = My.Resources.Caption107
        MenuCommand31.Text = My.Resources.Caption108
        MenuCommand32.Text = My.Resources.Caption109

        ' Distribution
        If Not (RBDistributionCheckAll Is Nothing) Then RBDistributionCheckAll.Text = My.Resources.StrCheckAll
        ' Distribution items are tested one by one for Nothing, like the segmentation items,
        ' so a missing item never stops the rest.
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
        If Not (RLReferenceColor Is Nothing) Then RLReferenceColor.Text = My.Resources.StrColor

        MenuCommand33.Text = My.Resources.Caption110
        RibbonButton45.Text = My.Resources.Caption111
        RibbonButton46.Text = My.Resources.Caption112
        MenuCommand34.Text = My.Resources.Caption113

        ' Layout
        If mvarIsLayoutDefined Then
            ' The toggle buttons are touched only once a layout is defined. Before that they
            ' keep whatever text they had.
            RibbonToggleButton1.Text = My.Resources.StrTop
            RibbonToggleButton2.Text = My.Resources.StrBottom
            RibbonToggleButton3.Text = My.Resources.Caption082
            RibbonToggleButton4.Text = My.Resources.Caption083
        End If

        MenuCommand35.Text = My.Resources.Caption114
        RibbonMenu12.Text = My.Resources.Caption115
        RibbonButton47.Text = My.Resources.Caption029
        RibbonButton48.Text = My.Resources.Caption002
        RibbonLabel5.Text = My.Resources.Caption116
        RibbonButton49.Text = My.Resources.Caption117
        RibbonLabel6.Text = My.Resources.Caption118
        RibbonButton50.Text = My.Resources.StrSmall
        RibbonButton51.Text = My.Resources.StrMedium
        RibbonButton52.Text = My.Resources.StrLarge
        RibbonLabel7.Text = My.Resources.StrMore
        ' The trailing "..." is appended in code and is not part of the resource string.
        ' RBStyleMore further down follows the same pattern.
        RibbonButton53.Text = My.Resources.StrOptions & "..."
        RibbonSplitButton20.Text = My.Resources.Caption084
        MenuCommand36.Text = My.Resources.Caption119
        MenuCommand37.Text = My.Resources.Caption120
        MenuCommand38.Text = My.Resources.Caption121
        MenuCommand39.Text = My.Resources.Caption122
        MenuCommand40.Text = My.Resources.Caption123
        MenuCommand41.Text = My.Resources.Caption124

        ' Table styles
        If RibbonSplitButton21.Items.Count > 0 Then
            ' Table style captions depend on RibbonSplitButton21 already holding items. With
            ' an empty split button nothing in this block runs.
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
            RBStyleMore.Text = My.Resources.StrMore & "..."
        End If

        RibbonButton54.Text = My.Resources.Caption125
        RibbonButton55.Text = My.Resources.Caption126
        RibbonButton56.Text = My.Resources.Caption127
        RibbonMenu13.Text = My.Resources.Caption122
        ' Save and load are checked for Nothing separately from the table style block above,
        ' so they are set even when RibbonSplitButton21 is empty.
        If Not (RBTableStyleSave Is Nothing) Then RBTableStyleSave.Text = My.Resources.StrTableStyleSave
        If Not (RBTableStyleLoad Is Nothing) Then RBTableStyleLoad.Text = My.Resources.StR2444

        RibbonButton57.Text = My.Resources.Caption128
        RibbonButton58.Text = My.Resources.Caption129
        RibbonButton59.Text = My.Resources.Caption130
        RibbonButton60.Text = My.Resources.Caption131
        RibbonButton61.Text = My.Resources.Caption132
        RibbonButton62.Text = My.Resources.Caption133
        MenuCommand42.Text = My.Resources.Caption134
        MenuCommand43.Text = My.Resources.Caption135
        ' Two separate resources are joined with "/", so each half is translated on its own.
        ' The order of the halves is fixed by this line.
        MenuCommand44.Text = My.Resources.Caption136 & "/" & My.Resources.Caption137
        MenuCommand45.Text = My.Resources.Caption138
        MenuCommand46.Text = My.Resources.Caption139
        MenuCommand47.Text = My.Resources.Caption140
        MenuCommand48.Text = My.Resources.Caption141
        MenuCommand49.Text = My.Resources.Caption142
        MenuCommand50.Text = My.Resources.Caption143
        MenuCommand51.Text = My.Resources.Caption144
        MenuCommand52.Text = My.Resources.Caption145

        ' Open documents, forms and explorers
        Try
            ' Any exception in this block is swallowed by the empty Catch, and every later
            ' step in the block is skipped without notice. For example, if one tab page
            ' throws, later pages, other forms and both explorers keep the old language. The
            ' ribbon captions set above stay applied either way. mvarLanguage.Refresh runs
            ' before any page or form is asked to re-localize.
            mvarLanguage.Refresh()
            Dim culture As Cydalio.Win.Connection.ConnectonCulture = CType(mvarLanguage.Culture, Cydalio.Win.Connection.ConnectonCulture)
            If DockingTabFill.TabPages.Count > 0 Then
                For Each tabPage In DockingTabFill.TabPages
                    ' The interface is looked up by its simple name. Pages that do not
                    ' implement it are left as they are. Only matching pages are cast and
                    ' reset.
                    localizationType = tabPage.GetType().GetInterface(GetType(Cydalio.Common.ILocalization).Name)
                    If Not localizationType Is Nothing AndAlso localizationType.IsInterface Then
                        CType(tabPage, Cydalio.Common.ILocalization).ResetLanguage()
                    End If
                Next
            End If

            Dim openForms As FormCollection = Application.OpenForms
            If Not openForms Is Nothing AndAlso openForms.Count > 0 Then
                ' A form's ResetLanguage must not open or close forms. Changing
                ' Application.OpenForms during this For Each makes the enumeration throw, and
                ' the Catch then ends all remaining updates, including the explorers.
                For Each openForm In openForms
                    ' This form is skipped because its captions were just set above. If it
                    ' also implements ILocalization, this check keeps ResetLanguage from
                    ' calling itself without end.
                    If Not openForm Is Me Then
                        formLocalizationType = openForm.GetType().GetInterface(GetType(Cydalio.Common.ILocalization).Name)
                        If Not formLocalizationType Is Nothing AndAlso formLocalizationType.IsInterface Then
                            CType(openForm, Cydalio.Common.ILocalization).ResetLanguage()
                        End If
                    End If
                Next
            End If

            ' Each explorer is reset only if it has been created. The explorers come last,
            ' after pages and forms.
            If Not mvarCubeObjectsExplorer Is Nothing Then mvarCubeObjectsExplorer.ResetLanguage()
            If Not mvarFilterExplorer Is Nothing Then mvarFilterExplorer.ResetLanguage()
        Catch ex As Exception
        End Try
    End Sub

End Class
