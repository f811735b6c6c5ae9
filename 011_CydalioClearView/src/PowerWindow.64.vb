' Builds the four "insert functions" ribbon menus (top, bottom, left, right) in one pass, and
' fills them only once per form. Each menu gets the same layout: a static-functions heading,
' eleven static toggle buttons in separated pairs, a "Graphs" heading with a sparklines toggle,
' then a dynamic-functions heading with sums and average toggles. Each static toggle carries a
' PivotShowMode value in its Tag that encodes both the function and the side of its menu. The
' dynamic toggles get no Tag. Every toggle in all four menus shares the single OnInsertFunctionsAs
' click handler, so sender and Tag are what tell the clicks apart.
Imports Cydalio.Common.Localization
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Input
Imports C1.C1Excel
Imports C1.C1Report
Imports C1FlexGridPrinter
Imports C1.Win.C1FlexGrid
Imports PowerPanels

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region "Insert Functions As"

    ''' <summary>
    ''' Fills RSBInsertFunctionsTop, RSBInsertFunctionsBottom, RSBInsertFunctionsRight and
    ''' RSBInsertFunctionsLeft with labels, separators and toggle buttons, and stores each label and
    ''' toggle in a form field. It then tags the static toggles and attaches OnInsertFunctionsAs to
    ''' every toggle. Calling it again after it ran has no effect because of the guard below.
    ''' Without the guard, each call would append a second copy of every item and attach the handler
    ''' again, so one click would run the handler more than once.
    ''' </summary>
    Private Sub PrepareInsertFunctionMenus()
        'graphs labels
        Dim graphsLabelBottom, graphsLabelLeft, graphsLabelRight, graphsLabelTop As RibbonLabel
        'menu items
        Dim itemTop, itemBottom, itemLeft, itemRight As Object
        '
        'menus are prepared only once
        If RSBInsertFunctionsTop.Items.Count > 0 Then
            Exit Sub
        End If
        '
        'static and dynamic function labels
        RLStaticFunctionsTop = New C1.Win.C1Ribbon.RibbonLabel
        RLStaticFunctionsBottom = New C1.Win.C1Ribbon.RibbonLabel
        RLStaticFunctionsLeft = New C1.Win.C1Ribbon.RibbonLabel
        RLStaticFunctionsRight = New C1.Win.C1Ribbon.RibbonLabel
        RLDynamicFunctionsTop = New C1.Win.C1Ribbon.RibbonLabel
        RLDynamicFunctionsBottom = New C1.Win.C1Ribbon.RibbonLabel
        RLDynamicFunctionsLeft = New C1.Win.C1Ribbon.RibbonLabel
        RLDynamicFunctionsRight = New C1.Win.C1Ribbon.RibbonLabel
        RLStaticFunctionsTop.Text = StaticFunctionsCaption
        RLStaticFunctionsBottom.Text = StaticFunctionsCaption
        RLStaticFunctionsLeft.Text = StaticFunctionsCaption
        RLStaticFunctionsRight.Text = StaticFunctionsCaption
        RLDynamicFunctionsTop.Text = DynamicFunctionsCaption
        RLDynamicFunctionsBottom.Text = DynamicFunctionsCaption
        RLDynamicFunctionsLeft.Text = DynamicFunctionsCaption
        RLDynamicFunctionsRight.Text = DynamicFunctionsCaption
        '
        'top
        RTBStaticFunctionsSumsTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsAverageTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSeriesTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSetTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMaxTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMinTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsOccurencesTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsDifferenceTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSTDDevTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsRankTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSparklinesTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsSumsTop = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsAverageTop = New C1.Win.C1Ribbon.RibbonToggleButton
        ' Captions come from the caption members shared by all four sides, so a caption change
        ' there shows on every menu at once.
        RTBStaticFunctionsSumsTop.Text = SumsCaption
        RTBStaticFunctionsAverageTop.Text = AverageCaption
        RTBStaticFunctionsPercentInSeriesTop.Text = PercentInSeriesCaption
        RTBStaticFunctionsPercentInSetTop.Text = PercentInSetCaption
        RTBStaticFunctionsMaxTop.Text = MaxCaption
        RTBStaticFunctionsMinTop.Text = MinCaption
        RTBStaticFunctionsOccurencesTop.Text = OccurencesCaption
        RTBStaticFunctionsSTDDevTop.Text = STDDevCaption
        RTBStaticFunctionsDifferenceTop.Text = DifferenceCaption
        RTBStaticFunctionsRankTop.Text = RankCaption
        ' The sparklines caption is a literal string instead of a caption member, as is the
        ' "Graphs" heading below. Any change to that text has to be repeated in all four side
        ' blocks.
        RTBStaticFunctionsSparklinesTop.Text = "Sparklines"
        RTBDynamicFunctionsSumsTop.Text = SumsCaption
        RTBDynamicFunctionsAverageTop.Text = AverageCaption
        ' The Add order is the visible menu layout. It runs: static heading; sums and average;
        ' separator; percent in series and percent in set; separator; max and min; separator;
        ' occurrences and standard deviation; separator; difference and rank. Next come the Graphs
        ' heading and sparklines, then the dynamic heading and the two dynamic toggles. No
        ' separator precedes the Graphs or dynamic headings; the labels themselves divide those
        ' groups.
        RSBInsertFunctionsTop.Items.Add(RLStaticFunctionsTop)
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsSumsTop)
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsAverageTop)
        RSBInsertFunctionsTop.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsPercentInSeriesTop)
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsPercentInSetTop)
        RSBInsertFunctionsTop.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsMaxTop)
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsMinTop)
        RSBInsertFunctionsTop.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsOccurencesTop)
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsSTDDevTop)
        RSBInsertFunctionsTop.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsDifferenceTop)
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsRankTop)
        ' The Graphs heading is held only in a local variable, so nothing outside this method
        ' keeps a reference to it, unlike the static and dynamic headings, which are stored in
        ' fields.
        graphsLabelTop = New C1.Win.C1Ribbon.RibbonLabel()
        graphsLabelTop.Text = "Graphs"
        RSBInsertFunctionsTop.Items.Add(graphsLabelTop)
        RSBInsertFunctionsTop.Items.Add(RTBStaticFunctionsSparklinesTop)
        ' The dynamic heading follows the sparklines toggle directly, so the dynamic functions
        ' always close the menu.
        RSBInsertFunctionsTop.Items.Add(RLDynamicFunctionsTop)
        RSBInsertFunctionsTop.Items.Add(RTBDynamicFunctionsSumsTop)
        RSBInsertFunctionsTop.Items.Add(RTBDynamicFunctionsAverageTop)
        '
        'bottom
        RTBStaticFunctionsSumsBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsAverageBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSeriesBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSetBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMaxBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMinBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsOccurencesBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsDifferenceBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSTDDevBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsRankBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSparklinesBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsSumsBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsAverageBottom = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSumsBottom.Text = SumsCaption
        RTBStaticFunctionsAverageBottom.Text = AverageCaption
        RTBStaticFunctionsPercentInSeriesBottom.Text = PercentInSeriesCaption
        RTBStaticFunctionsPercentInSetBottom.Text = PercentInSetCaption
        RTBStaticFunctionsMaxBottom.Text = MaxCaption
        RTBStaticFunctionsMinBottom.Text = MinCaption
        RTBStaticFunctionsOccurencesBottom.Text = OccurencesCaption
        RTBStaticFunctionsSTDDevBottom.Text = STDDevCaption
        RTBStaticFunctionsDifferenceBottom.Text = DifferenceCaption
        RTBStaticFunctionsRankBottom.Text = RankCaption
        RTBStaticFunctionsSparklinesBottom.Text = "Sparklines"
        RTBDynamicFunctionsSumsBottom.Text = SumsCaption
        RTBDynamicFunctionsAverageBottom.Text = AverageCaption
        ' Same sequence of Add calls as the top menu, so the bottom menu shows the same order of
        ' headings, pairs and separators.
        RSBInsertFunctionsBottom.Items.Add(RLStaticFunctionsBottom)
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsSumsBottom)
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsAverageBottom)
        RSBInsertFunctionsBottom.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsPercentInSeriesBottom)
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsPercentInSetBottom)
        RSBInsertFunctionsBottom.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsMaxBottom)
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsMinBottom)
        RSBInsertFunctionsBottom.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsOccurencesBottom)
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsSTDDevBottom)
        RSBInsertFunctionsBottom.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsDifferenceBottom)
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsRankBottom)
        ' A separate Graphs label for the bottom menu, again kept only in a local variable.
        graphsLabelBottom = New C1.Win.C1Ribbon.RibbonLabel()
        graphsLabelBottom.Text = "Graphs"
        RSBInsertFunctionsBottom.Items.Add(graphsLabelBottom)
        RSBInsertFunctionsBottom.Items.Add(RTBStaticFunctionsSparklinesBottom)
        RSBInsertFunctionsBottom.Items.Add(RLDynamicFunctionsBottom)
        RSBInsertFunctionsBottom.Items.Add(RTBDynamicFunctionsSumsBottom)
        RSBInsertFunctionsBottom.Items.Add(RTBDynamicFunctionsAverageBottom)
        '
        'right
        RTBStaticFunctionsSumsRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsAverageRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSeriesRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSetRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMaxRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMinRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsOccurencesRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsDifferenceRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSTDDevRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsRankRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSparklinesRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsSumsRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsAverageRight = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSumsRight.Text = SumsCaption
        RTBStaticFunctionsAverageRight.Text = AverageCaption
        RTBStaticFunctionsPercentInSeriesRight.Text = PercentInSeriesCaption
        RTBStaticFunctionsPercentInSetRight.Text = PercentInSetCaption
        RTBStaticFunctionsMaxRight.Text = MaxCaption
        RTBStaticFunctionsMinRight.Text = MinCaption
        RTBStaticFunctionsOccurencesRight.Text = OccurencesCaption
        RTBStaticFunctionsSTDDevRight.Text = STDDevCaption
        RTBStaticFunctionsDifferenceRight.Text = DifferenceCaption
        RTBStaticFunctionsRankRight.Text = RankCaption
        RTBStaticFunctionsSparklinesRight.Text = "Sparklines"
        RTBDynamicFunctionsSumsRight.Text = SumsCaption
        RTBDynamicFunctionsAverageRight.Text = AverageCaption
        ' Same layout as the other menus, applied to the right-side menu.
        RSBInsertFunctionsRight.Items.Add(RLStaticFunctionsRight)
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsSumsRight)
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsAverageRight)
        RSBInsertFunctionsRight.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsPercentInSeriesRight)
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsPercentInSetRight)
        RSBInsertFunctionsRight.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsMaxRight)
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsMinRight)
        RSBInsertFunctionsRight.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsOccurencesRight)
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsSTDDevRight)
        RSBInsertFunctionsRight.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsDifferenceRight)
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsRankRight)
        ' Graphs heading for the right-side menu, held locally like the others.
        graphsLabelRight = New C1.Win.C1Ribbon.RibbonLabel()
        graphsLabelRight.Text = "Graphs"
        RSBInsertFunctionsRight.Items.Add(graphsLabelRight)
        RSBInsertFunctionsRight.Items.Add(RTBStaticFunctionsSparklinesRight)
        RSBInsertFunctionsRight.Items.Add(RLDynamicFunctionsRight)
        RSBInsertFunctionsRight.Items.Add(RTBDynamicFunctionsSumsRight)
        RSBInsertFunctionsRight.Items.Add(RTBDynamicFunctionsAverageRight)
        '
        'left
        RTBStaticFunctionsSumsLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsAverageLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSeriesLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsPercentInSetLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMaxLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsMinLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsOccurencesLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsDifferenceLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSTDDevLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsRankLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSparklinesLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsSumsLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBDynamicFunctionsAverageLeft = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBStaticFunctionsSumsLeft.Text = SumsCaption
        RTBStaticFunctionsAverageLeft.Text = AverageCaption
        RTBStaticFunctionsPercentInSeriesLeft.Text = PercentInSeriesCaption
        RTBStaticFunctionsPercentInSetLeft.Text = PercentInSetCaption
        RTBStaticFunctionsMaxLeft.Text = MaxCaption
        RTBStaticFunctionsMinLeft.Text = MinCaption
        RTBStaticFunctionsOccurencesLeft.Text = OccurencesCaption
        RTBStaticFunctionsSTDDevLeft.Text = STDDevCaption
        RTBStaticFunctionsDifferenceLeft.Text = DifferenceCaption
        RTBStaticFunctionsRankLeft.Text = RankCaption
        RTBStaticFunctionsSparklinesLeft.Text = "Sparklines"
        RTBDynamicFunctionsSumsLeft.Text = SumsCaption
        RTBDynamicFunctionsAverageLeft.Text = AverageCaption
        ' Same layout as the other menus, applied to the left-side menu; after this Add sequence
        ' every menu holds 24 entries counting headings and separators.
        RSBInsertFunctionsLeft.Items.Add(RLStaticFunctionsLeft)
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsSumsLeft)
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsAverageLeft)
        RSBInsertFunctionsLeft.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsPercentInSeriesLeft)
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsPercentInSetLeft)
        RSBInsertFunctionsLeft.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsMaxLeft)
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsMinLeft)
        RSBInsertFunctionsLeft.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsOccurencesLeft)
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsSTDDevLeft)
        RSBInsertFunctionsLeft.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsDifferenceLeft)
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsRankLeft)
        ' Graphs heading for the left-side menu, held locally like the others.
        graphsLabelLeft = New C1.Win.C1Ribbon.RibbonLabel()
        graphsLabelLeft.Text = "Graphs"
        RSBInsertFunctionsLeft.Items.Add(graphsLabelLeft)
        RSBInsertFunctionsLeft.Items.Add(RTBStaticFunctionsSparklinesLeft)
        RSBInsertFunctionsLeft.Items.Add(RLDynamicFunctionsLeft)
        RSBInsertFunctionsLeft.Items.Add(RTBDynamicFunctionsSumsLeft)
        RSBInsertFunctionsLeft.Items.Add(RTBDynamicFunctionsAverageLeft)
        '
        'show modes of the static functions
        RTBStaticFunctionsSumsTop.Tag = PivotShowMode.SumsTop
        RTBStaticFunctionsSumsBottom.Tag = PivotShowMode.SumsBottom
        RTBStaticFunctionsSumsLeft.Tag = PivotShowMode.SumsLeft
        RTBStaticFunctionsSumsRight.Tag = PivotShowMode.SumsRight
        RTBStaticFunctionsAverageTop.Tag = PivotShowMode.AverageTop
        RTBStaticFunctionsAverageBottom.Tag = PivotShowMode.AverageBottom
        RTBStaticFunctionsAverageLeft.Tag = PivotShowMode.AverageLeft
        RTBStaticFunctionsAverageRight.Tag = PivotShowMode.AverageRight
        RTBStaticFunctionsPercentInSeriesTop.Tag = PivotShowMode.PercentInSeriesTop
        RTBStaticFunctionsPercentInSeriesBottom.Tag = PivotShowMode.PercentInSeriesBottom
        RTBStaticFunctionsPercentInSeriesLeft.Tag = PivotShowMode.PercentInSeriesLeft
        RTBStaticFunctionsPercentInSeriesRight.Tag = PivotShowMode.PercentInSeriesRight
        RTBStaticFunctionsPercentInSetTop.Tag = PivotShowMode.PercentInSetTop
        RTBStaticFunctionsPercentInSetBottom.Tag = PivotShowMode.PercentInSetBottom
        RTBStaticFunctionsPercentInSetLeft.Tag = PivotShowMode.PercentInSetLeft
        RTBStaticFunctionsPercentInSetRight.Tag = PivotShowMode.PercentInSetRight
        ' Max and min follow the same pattern: one enum member per function and side, each on the
        ' toggle placed in the menu of that side.
        RTBStaticFunctionsMaxTop.Tag = PivotShowMode.MaxTop
        RTBStaticFunctionsMaxBottom.Tag = PivotShowMode.MaxBottom
        RTBStaticFunctionsMaxLeft.Tag = PivotShowMode.MaxLeft
        RTBStaticFunctionsMaxRight.Tag = PivotShowMode.MaxRight
        RTBStaticFunctionsMinTop.Tag = PivotShowMode.MinTop
        RTBStaticFunctionsMinBottom.Tag = PivotShowMode.MinBottom
        RTBStaticFunctionsMinLeft.Tag = PivotShowMode.MinLeft
        RTBStaticFunctionsMinRight.Tag = PivotShowMode.MinRight
        ' Occurrences and standard deviation, tagged per side in the same way.
        RTBStaticFunctionsOccurencesTop.Tag = PivotShowMode.OccurencesTop
        RTBStaticFunctionsOccurencesBottom.Tag = PivotShowMode.OccurencesBottom
        RTBStaticFunctionsOccurencesLeft.Tag = PivotShowMode.OccurencesLeft
        RTBStaticFunctionsOccurencesRight.Tag = PivotShowMode.OccurencesRight
        RTBStaticFunctionsSTDDevTop.Tag = PivotShowMode.STDDevTop
        RTBStaticFunctionsSTDDevBottom.Tag = PivotShowMode.STDDevBottom
        RTBStaticFunctionsSTDDevLeft.Tag = PivotShowMode.STDDevLeft
        RTBStaticFunctionsSTDDevRight.Tag = PivotShowMode.STDDevRight
        ' Difference and rank, tagged per side; these are the last pair before the sparklines
        ' toggle in each menu.
        RTBStaticFunctionsDifferenceTop.Tag = PivotShowMode.DifferenceTop
        RTBStaticFunctionsDifferenceBottom.Tag = PivotShowMode.DifferenceBottom
        RTBStaticFunctionsDifferenceLeft.Tag = PivotShowMode.DifferenceLeft
        RTBStaticFunctionsDifferenceRight.Tag = PivotShowMode.DifferenceRight
        RTBStaticFunctionsRankTop.Tag = PivotShowMode.RankTop
        RTBStaticFunctionsRankBottom.Tag = PivotShowMode.RankBottom
        RTBStaticFunctionsRankLeft.Tag = PivotShowMode.RankLeft
        RTBStaticFunctionsRankRight.Tag = PivotShowMode.RankRight
        ' The sparklines toggles are tagged like the other static functions, even though they sit
        ' under the Graphs heading in the menu.
        RTBStaticFunctionsSparklinesTop.Tag = PivotShowMode.SparklinesTop
        RTBStaticFunctionsSparklinesBottom.Tag = PivotShowMode.SparklinesBottom
        RTBStaticFunctionsSparklinesLeft.Tag = PivotShowMode.SparklinesLeft
        RTBStaticFunctionsSparklinesRight.Tag = PivotShowMode.SparklinesRight
        '
        'click handlers
        For Each itemTop In RSBInsertFunctionsTop.Items
            If itemTop.GetType() Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
                AddHandler CType(itemTop, C1.Win.C1Ribbon.RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next
        ' The same wiring for the bottom menu.
        For Each itemBottom In RSBInsertFunctionsBottom.Items
            If itemBottom.GetType() Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
                AddHandler CType(itemBottom, C1.Win.C1Ribbon.RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next
        ' The same wiring for the left menu.
        For Each itemLeft In RSBInsertFunctionsLeft.Items
            If itemLeft.GetType() Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
                AddHandler CType(itemLeft, C1.Win.C1Ribbon.RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next
        ' The same wiring for the right menu. It runs after all menus are filled and tagged, so
        ' the loops see the complete item lists.
        For Each itemRight In RSBInsertFunctionsRight.Items
            If itemRight.GetType() Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
                AddHandler CType(itemRight, C1.Win.C1Ribbon.RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next

    End Sub

#End Region

End Class
