' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
Option Strict

Imports Cydalio.Common
Imports Cydalio.Common.Editors
Imports Cydalio.Common.BIAnalysis
Imports Cydalio.Common.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.DB
Imports Cydalio.Win.OLAP.Controls
Imports Cydalio.Win.Controls
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart
Imports C1.Win.C1Report
Imports Cydalio.Win.SQL
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.ClearView
Imports Cydalio.Common.ClearView.Export

Partial Public Class PivotTableWindow

    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements IStatusBar, _
               Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, _
               Cydalio.Win.OLAP.IDistributionAnalysisEvents, _
               Cydalio.Win.OLAP.IPivotTableEvents, _
               Cydalio.Common.IColorSchema, _
               Cydalio.Common.ILocalization, _
               Cydalio.Common.ISuperToolTip, _
               Cydalio.Common.IImageList

#Region " Methods "

#Region " Specific roles "

    ''' <summary>
    ''' Fills the four insert-function split buttons (Top, Bottom, Left, Right) with the same layout
    ''' of labels, image-only toggle buttons and separators, tags the static buttons with their
    ''' PivotShowMode, and routes every toggle button's Click to OnInsertFunctionsAs. Each side gets
    ''' its own button instances because a ribbon item can sit in only one Items collection, so the
    ''' four menus cannot share one set.
    ''' </summary>
    Private Sub PrepareInsertFunctionMenus()
        ' Guards against a second build: without it, a repeated call would append another 18 items
        ' per menu and attach OnInsertFunctionsAs again. Only the Top menu is checked, because all
        ' four menus are filled together in this one method and so are empty or filled as a set.
        If Me.RSBInsertFunctionsTop.Items.Count > 0 Then Exit Sub

        '--------------------- LABELS ------------------------
        RLStaticFunctionsTop = New C1.Win.C1Ribbon.RibbonLabel
        ' One static and one dynamic header label per side, eight in all. They are plain
        ' RibbonLabel items, so the Click wiring at the end skips them.
        RLStaticFunctionsBottom = New C1.Win.C1Ribbon.RibbonLabel
        RLStaticFunctionsLeft = New C1.Win.C1Ribbon.RibbonLabel
        RLStaticFunctionsRight = New C1.Win.C1Ribbon.RibbonLabel
        RLDynamicFunctionsTop = New C1.Win.C1Ribbon.RibbonLabel
        RLDynamicFunctionsBottom = New C1.Win.C1Ribbon.RibbonLabel
        RLDynamicFunctionsLeft = New C1.Win.C1Ribbon.RibbonLabel
        RLDynamicFunctionsRight = New C1.Win.C1Ribbon.RibbonLabel
        ' All four static labels share one caption; which menu a label sits in is the only thing
        ' that sets them apart.
        Me.RLStaticFunctionsTop.Text = "Static Function"
        Me.RLStaticFunctionsBottom.Text = "Static Function"
        Me.RLStaticFunctionsLeft.Text = "Static Function"
        Me.RLStaticFunctionsRight.Text = "Static Function"
        ' The dynamic labels head the last group of each menu, which holds only Sums and Average,
        ' so two server-side functions against ten static ones per side.
        Me.RLDynamicFunctionsTop.Text = "Dynamic Function (Use Server)"
        Me.RLDynamicFunctionsBottom.Text = "Dynamic Function (Use Server)"
        Me.RLDynamicFunctionsLeft.Text = "Dynamic Function (Use Server)"
        Me.RLDynamicFunctionsRight.Text = "Dynamic Function (Use Server)"

        '--------------------- TOP ------------------------------
        RTBStaticFunctionsSumsTop = New C1.Win.C1Ribbon.RibbonToggleButton
        ' Twelve toggle buttons for the Top side: ten static functions plus the dynamic Sums and
        ' Average. The same twelve names recur with Bottom, Right and Left suffixes below, so a
        ' new function must be added in all four blocks and in the show-mode block to stay
        ' consistent.
        RTBStaticFunctionsAverageTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSeriesTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSetTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMaxTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMinTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsOccurencesTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsDifferenceTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSTDDevTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsRankTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsSumsTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsAverageTop = New C1.Win.C1Ribbon.RibbonToggleButton
        ' No Text is set on any toggle button, so the SmallImage is the only visible cue. The
        ' dynamic Sums and Average reuse the static Sum and Average images, and their group label
        ' is what sets them apart.
        Me.RTBStaticFunctionsSumsTop.SmallImage = My.Resources.Sum
        Me.RTBStaticFunctionsAverageTop.SmallImage = My.Resources.Average
        Me.RTBStaticFunctionsPercentInSeriesTop.SmallImage = My.Resources.PercentInSeries
        Me.RTBStaticFunctionsPercentInSetTop.SmallImage = My.Resources.PercentInSet
        Me.RTBStaticFunctionsMaxTop.SmallImage = My.Resources.Maximum
        Me.RTBStaticFunctionsMinTop.SmallImage = My.Resources.Minimum
        Me.RTBStaticFunctionsOccurencesTop.SmallImage = My.Resources.Occurences
        Me.RTBStaticFunctionsSTDDevTop.SmallImage = My.Resources.StandardDeviation
        Me.RTBStaticFunctionsDifferenceTop.SmallImage = My.Resources.Difference
        Me.RTBStaticFunctionsRankTop.SmallImage = My.Resources.Rank
        Me.RTBDynamicFunctionsSumsTop.SmallImage = My.Resources.Sum
        Me.RTBDynamicFunctionsAverageTop.SmallImage = My.Resources.Average
        ' Item order fixes the on-screen layout: label, Sums, Average, then Percent in Series and
        ' Percent in Set, Max and Min, Occurences and Standard Deviation, Difference and Rank,
        ' each pair split by a separator, then the dynamic label and its two buttons. That makes
        ' 18 items: 2 labels, 4 separators and 12 toggle buttons.
        Me.RSBInsertFunctionsTop.Items.Add(Me.RLStaticFunctionsTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsSumsTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsAverageTop)
        ' Separators are created inline and never stored in a field, so nothing else in the class
        ' can reach them except through the Items collection.
        Me.RSBInsertFunctionsTop.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsPercentInSeriesTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsPercentInSetTop)
        Me.RSBInsertFunctionsTop.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsMaxTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsMinTop)
        Me.RSBInsertFunctionsTop.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsOccurencesTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsSTDDevTop)
        Me.RSBInsertFunctionsTop.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsDifferenceTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsRankTop)
        ' The dynamic label follows Rank with no separator before it; the label alone marks the
        ' start of the server-side group.
        Me.RSBInsertFunctionsTop.Items.Add(Me.RLDynamicFunctionsTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBDynamicFunctionsSumsTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBDynamicFunctionsAverageTop)

        '----------------------- BOTTOM ---------------------
        RTBStaticFunctionsSumsBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        ' Bottom mirrors Top item for item; only the field suffix and the target split button
        ' differ.
        RTBStaticFunctionsAverageBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSeriesBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSetBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMaxBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMinBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsOccurencesBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsDifferenceBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSTDDevBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsRankBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsSumsBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsAverageBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        ' Images must be assigned per instance because each side owns separate button objects,
        ' even though all four sides show the same icon per function.
        Me.RTBStaticFunctionsSumsBottom.SmallImage = My.Resources.Sum
        Me.RTBStaticFunctionsAverageBottom.SmallImage = My.Resources.Average
        Me.RTBStaticFunctionsPercentInSeriesBottom.SmallImage = My.Resources.PercentInSeries
        Me.RTBStaticFunctionsPercentInSetBottom.SmallImage = My.Resources.PercentInSet
        Me.RTBStaticFunctionsMaxBottom.SmallImage = My.Resources.Maximum
        Me.RTBStaticFunctionsMinBottom.SmallImage = My.Resources.Minimum
        Me.RTBStaticFunctionsOccurencesBottom.SmallImage = My.Resources.Occurences
        Me.RTBStaticFunctionsSTDDevBottom.SmallImage = My.Resources.StandardDeviation
        Me.RTBStaticFunctionsDifferenceBottom.SmallImage = My.Resources.Difference
        Me.RTBStaticFunctionsRankBottom.SmallImage = My.Resources.Rank
        Me.RTBDynamicFunctionsSumsBottom.SmallImage = My.Resources.Sum
        Me.RTBDynamicFunctionsAverageBottom.SmallImage = My.Resources.Average
        ' Same 18-item sequence as Top, so the position of a function is identical in every menu,
        ' for example Rank is always the 15th item.
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RLStaticFunctionsBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsSumsBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsAverageBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsPercentInSeriesBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsPercentInSetBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsMaxBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsMinBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsOccurencesBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsSTDDevBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsDifferenceBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsRankBottom)
        ' Dynamic group for Bottom, placed last exactly as in the Top menu.
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RLDynamicFunctionsBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBDynamicFunctionsSumsBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBDynamicFunctionsAverageBottom)

        '-------------------- RIGHT ---------------------
        RTBStaticFunctionsSumsRight = New C1.Win.C1Ribbon.RibbonToggleButton
        ' Right is built before Left here. This order has no effect on the result, since each
        ' block touches only its own split button and fields.
        RTBStaticFunctionsAverageRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSeriesRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSetRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMaxRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMinRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsOccurencesRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsDifferenceRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSTDDevRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsRankRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsSumsRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsAverageRight = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBStaticFunctionsSumsRight.SmallImage = My.Resources.Sum
        Me.RTBStaticFunctionsAverageRight.SmallImage = My.Resources.Average
        Me.RTBStaticFunctionsPercentInSeriesRight.SmallImage = My.Resources.PercentInSeries
        Me.RTBStaticFunctionsPercentInSetRight.SmallImage = My.Resources.PercentInSet
        Me.RTBStaticFunctionsMaxRight.SmallImage = My.Resources.Maximum
        Me.RTBStaticFunctionsMinRight.SmallImage = My.Resources.Minimum
        Me.RTBStaticFunctionsOccurencesRight.SmallImage = My.Resources.Occurences
        Me.RTBStaticFunctionsSTDDevRight.SmallImage = My.Resources.StandardDeviation
        Me.RTBStaticFunctionsDifferenceRight.SmallImage = My.Resources.Difference
        Me.RTBStaticFunctionsRankRight.SmallImage = My.Resources.Rank
        Me.RTBDynamicFunctionsSumsRight.SmallImage = My.Resources.Sum
        Me.RTBDynamicFunctionsAverageRight.SmallImage = My.Resources.Average
        ' Right menu, same 18-item order as the Top and Bottom menus.
        Me.RSBInsertFunctionsRight.Items.Add(Me.RLStaticFunctionsRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsSumsRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsAverageRight)
        Me.RSBInsertFunctionsRight.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsPercentInSeriesRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsPercentInSetRight)
        Me.RSBInsertFunctionsRight.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsMaxRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsMinRight)
        Me.RSBInsertFunctionsRight.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsOccurencesRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsSTDDevRight)
        Me.RSBInsertFunctionsRight.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsDifferenceRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsRankRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RLDynamicFunctionsRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBDynamicFunctionsSumsRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBDynamicFunctionsAverageRight)

        '-------------------- LEFT ---------------------
        RTBStaticFunctionsSumsLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        ' Left block, the last of the four identical builds; after it every split button holds 12
        ' toggle buttons, 2 labels and 4 separators.
        RTBStaticFunctionsAverageLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSeriesLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSetLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMaxLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMinLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsOccurencesLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsDifferenceLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSTDDevLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsRankLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsSumsLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsAverageLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBStaticFunctionsSumsLeft.SmallImage = My.Resources.Sum
        Me.RTBStaticFunctionsAverageLeft.SmallImage = My.Resources.Average
        Me.RTBStaticFunctionsPercentInSeriesLeft.SmallImage = My.Resources.PercentInSeries
        Me.RTBStaticFunctionsPercentInSetLeft.SmallImage = My.Resources.PercentInSet
        Me.RTBStaticFunctionsMaxLeft.SmallImage = My.Resources.Maximum
        Me.RTBStaticFunctionsMinLeft.SmallImage = My.Resources.Minimum
        Me.RTBStaticFunctionsOccurencesLeft.SmallImage = My.Resources.Occurences
        Me.RTBStaticFunctionsSTDDevLeft.SmallImage = My.Resources.StandardDeviation
        Me.RTBStaticFunctionsDifferenceLeft.SmallImage = My.Resources.Difference
        Me.RTBStaticFunctionsRankLeft.SmallImage = My.Resources.Rank
        Me.RTBDynamicFunctionsSumsLeft.SmallImage = My.Resources.Sum
        Me.RTBDynamicFunctionsAverageLeft.SmallImage = My.Resources.Average
        ' Left menu, again the same 18-item order as the other three.
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RLStaticFunctionsLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsSumsLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsAverageLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsPercentInSeriesLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsPercentInSetLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsMaxLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsMinLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsOccurencesLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsSTDDevLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsDifferenceLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsRankLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RLDynamicFunctionsLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBDynamicFunctionsSumsLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBDynamicFunctionsAverageLeft)

        '-------------------- SHOW MODES ---------------------
        Me.RTBStaticFunctionsSumsTop.Tag = PivotShowMode.SumsTop
        ' Tags carry the function-and-side pair that the shared click handler needs. For example,
        ' the Sum button in the Bottom menu gets PivotShowMode.SumsBottom, while its Top twin,
        ' with the same image, gets SumsTop. The Tag is the only value assigned here that tells
        ' the two apart.
        Me.RTBStaticFunctionsSumsBottom.Tag = PivotShowMode.SumsBottom
        Me.RTBStaticFunctionsSumsLeft.Tag = PivotShowMode.SumsLeft
        Me.RTBStaticFunctionsSumsRight.Tag = PivotShowMode.SumsRight
        Me.RTBStaticFunctionsAverageTop.Tag = PivotShowMode.AverageTop
        Me.RTBStaticFunctionsAverageBottom.Tag = PivotShowMode.AverageBottom
        Me.RTBStaticFunctionsAverageLeft.Tag = PivotShowMode.AverageLeft
        Me.RTBStaticFunctionsAverageRight.Tag = PivotShowMode.AverageRight
        ' The tag block is grouped by function rather than by side: each function assigns its Top,
        ' Bottom, Left and Right buttons together, four lines per function for ten functions, 40
        ' tags in all.
        Me.RTBStaticFunctionsPercentInSeriesTop.Tag = PivotShowMode.PercentInSeriesTop
        Me.RTBStaticFunctionsPercentInSeriesBottom.Tag = PivotShowMode.PercentInSeriesBottom
        Me.RTBStaticFunctionsPercentInSeriesLeft.Tag = PivotShowMode.PercentInSeriesLeft
        Me.RTBStaticFunctionsPercentInSeriesRight.Tag = PivotShowMode.PercentInSeriesRight
        Me.RTBStaticFunctionsPercentInSetTop.Tag = PivotShowMode.PercentInSetTop
        Me.RTBStaticFunctionsPercentInSetBottom.Tag = PivotShowMode.PercentInSetBottom
        Me.RTBStaticFunctionsPercentInSetLeft.Tag = PivotShowMode.PercentInSetLeft
        Me.RTBStaticFunctionsPercentInSetRight.Tag = PivotShowMode.PercentInSetRight
        ' Max and Min follow the same four-side pattern. An enum member per side is required for
        ' every static function listed in the menus.
        Me.RTBStaticFunctionsMaxTop.Tag = PivotShowMode.MaxTop
        Me.RTBStaticFunctionsMaxBottom.Tag = PivotShowMode.MaxBottom
        Me.RTBStaticFunctionsMaxLeft.Tag = PivotShowMode.MaxLeft
        Me.RTBStaticFunctionsMaxRight.Tag = PivotShowMode.MaxRight
        Me.RTBStaticFunctionsMinTop.Tag = PivotShowMode.MinTop
        Me.RTBStaticFunctionsMinBottom.Tag = PivotShowMode.MinBottom
        Me.RTBStaticFunctionsMinLeft.Tag = PivotShowMode.MinLeft
        Me.RTBStaticFunctionsMinRight.Tag = PivotShowMode.MinRight
        Me.RTBStaticFunctionsOccurencesTop.Tag = PivotShowMode.OccurencesTop
        Me.RTBStaticFunctionsOccurencesBottom.Tag = PivotShowMode.OccurencesBottom
        Me.RTBStaticFunctionsOccurencesLeft.Tag = PivotShowMode.OccurencesLeft
        Me.RTBStaticFunctionsOccurencesRight.Tag = PivotShowMode.OccurencesRight
        ' The Standard Deviation buttons use the STDDev members, matching the STDDev field names
        ' rather than the longer image resource name.
        Me.RTBStaticFunctionsSTDDevTop.Tag = PivotShowMode.STDDevTop
        Me.RTBStaticFunctionsSTDDevBottom.Tag = PivotShowMode.STDDevBottom
        Me.RTBStaticFunctionsSTDDevLeft.Tag = PivotShowMode.STDDevLeft
        Me.RTBStaticFunctionsSTDDevRight.Tag = PivotShowMode.STDDevRight
        ' Difference is tagged here in the same four-side pattern as the other functions, although
        ' its buttons were created and imaged in a different relative order in the blocks above.
        Me.RTBStaticFunctionsDifferenceTop.Tag = PivotShowMode.DifferenceTop
        Me.RTBStaticFunctionsDifferenceBottom.Tag = PivotShowMode.DifferenceBottom
        Me.RTBStaticFunctionsDifferenceLeft.Tag = PivotShowMode.DifferenceLeft
        Me.RTBStaticFunctionsDifferenceRight.Tag = PivotShowMode.DifferenceRight
        ' Rank closes the static set. This block assigns no Tag to the eight dynamic Sums and
        ' Average buttons, although the loops below still attach the same handler to them.
        Me.RTBStaticFunctionsRankTop.Tag = PivotShowMode.RankTop
        Me.RTBStaticFunctionsRankBottom.Tag = PivotShowMode.RankBottom
        Me.RTBStaticFunctionsRankLeft.Tag = PivotShowMode.RankLeft
        Me.RTBStaticFunctionsRankRight.Tag = PivotShowMode.RankRight

        '--------------------- INSERT FUNCTIONS EVENT HANDLERS ------------------------
        Dim c As Object
        ' Wiring runs after all items are added and tagged, so each button already carries its tag
        ' before it can raise Click. The loop walks the Top menu's Items, which hold labels and
        ' separators as well as buttons, hence the Object loop variable.
        For Each c In Me.RSBInsertFunctionsTop.Items
            ' An exact type match via GetType() Is: labels and separators fail it, and so would
            ' any subclass of RibbonToggleButton. Only direct RibbonToggleButton instances get the
            ' handler.
            If c.GetType() Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
                ' All twelve toggle buttons in the menu, static and dynamic, share
                ' OnInsertFunctionsAs. The handler receives the clicked button as sender, which is
                ' the source of the Tag set above.
                AddHandler CType(c, C1.Win.C1Ribbon.RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next

        Dim d As Object
        ' Same filter and handler for the Bottom menu. Each menu has its own loop because the four
        ' Items collections are separate.
        For Each d In Me.RSBInsertFunctionsBottom.Items
            If d.GetType() Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
                AddHandler CType(d, C1.Win.C1Ribbon.RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next

        Dim e As Object
        ' Left menu wiring, identical to the Top and Bottom loops.
        For Each e In Me.RSBInsertFunctionsLeft.Items
            If e.GetType() Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
                AddHandler CType(e, C1.Win.C1Ribbon.RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next

        Dim f As Object
        ' Right menu wiring. After this loop, 48 toggle buttons across the four menus are
        ' subscribed once each, with the guard at the top keeping that count from growing on later
        ' calls.
        For Each f In Me.RSBInsertFunctionsRight.Items
            If f.GetType() Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
                AddHandler CType(f, C1.Win.C1Ribbon.RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next
    End Sub

#End Region

#End Region

End Class
