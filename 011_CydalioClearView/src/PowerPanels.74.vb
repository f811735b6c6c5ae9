' Fills, once per form, four ribbon split-button menus (top, bottom, left and right) from which
' the user picks a pivot function to insert on that side. Each menu gets the same 20 items in the
' same order: a blank static label, eleven static toggle buttons split by four separators and a
' "Graphs" label, then a blank dynamic label and two dynamic toggles. Each static toggle's Tag
' holds a PivotShowMode value that encodes both the function and the side. Every toggle in the
' four menus is then wired to the shared OnInsertFunctionsAs Click handler, which can tell the
' buttons apart by sender and Tag. An early exit on a non-empty top menu makes later calls do
' nothing.
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

#Region "Initializing"
    ''' <summary>
    ''' Creates the menu items, stores most of them in form fields so other code can reach them by
    ''' name, and fills RSBInsertFunctionsTop, Bottom, Right and Left in that order. The Tag
    ''' assignments must stay before the handler loops only if OnInsertFunctionsAs could run during
    ''' setup; as written, order among sections matters only within each menu's Items.Add sequence.
    ''' </summary>
    Private Sub PrepareInsertFunctionMenus()
        ' These "Graphs" captions are kept only in locals, one new label per menu, since no other
        ' code needs to refer to them after setup.
        Dim MyGraphsLabelBottom As RibbonLabel
        Dim MyGraphsLabelLeft As RibbonLabel
        Dim MyGraphsLabelRight As RibbonLabel
        Dim MyGraphsLabelTop As RibbonLabel

        ' Only the top menu is checked, which works because all four menus are filled together in
        ' this one call. Without this guard a second call would append another 20 items to each
        ' menu and attach OnInsertFunctionsAs a second time to the existing toggles, so one click
        ' would run the handler twice.
        If Me.RSBInsertFunctionsTop.Items.Count > 0 Then Exit Sub

        ' The eight labels are fields because each one heads either the static group or the
        ' dynamic group of one menu; they start with empty text here.
        Me.RLStaticFunctionsTop = New RibbonLabel()
        Me.RLStaticFunctionsBottom = New RibbonLabel()
        Me.RLStaticFunctionsLeft = New RibbonLabel()
        Me.RLStaticFunctionsRight = New RibbonLabel()
        Me.RLDynamicFunctionsTop = New RibbonLabel()
        Me.RLDynamicFunctionsBottom = New RibbonLabel()
        Me.RLDynamicFunctionsLeft = New RibbonLabel()
        Me.RLDynamicFunctionsRight = New RibbonLabel()
        Me.RLStaticFunctionsTop.Text = ""
        Me.RLStaticFunctionsBottom.Text = ""
        Me.RLStaticFunctionsLeft.Text = ""
        Me.RLStaticFunctionsRight.Text = ""
        Me.RLDynamicFunctionsTop.Text = ""
        Me.RLDynamicFunctionsBottom.Text = ""
        Me.RLDynamicFunctionsLeft.Text = ""
        Me.RLDynamicFunctionsRight.Text = ""

        '-- Top
        Me.RTBStaticFunctionsSumsTop = New RibbonToggleButton()
        ' The thirteen top toggles are created in one order and added in another (Difference is
        ' created before STDDev but added after it). Only the Items.Add order decides what the
        ' user sees.
        Me.RTBStaticFunctionsAverageTop = New RibbonToggleButton()
        Me.RTBStaticFunctionsPercentInSeriesTop = New RibbonToggleButton()
        Me.RTBStaticFunctionsPercentInSetTop = New RibbonToggleButton()
        Me.RTBStaticFunctionsMaxTop = New RibbonToggleButton()
        Me.RTBStaticFunctionsMinTop = New RibbonToggleButton()
        Me.RTBStaticFunctionsOccurencesTop = New RibbonToggleButton()
        Me.RTBStaticFunctionsDifferenceTop = New RibbonToggleButton()
        Me.RTBStaticFunctionsSTDDevTop = New RibbonToggleButton()
        Me.RTBStaticFunctionsRankTop = New RibbonToggleButton()
        Me.RTBStaticFunctionsSparklinesTop = New RibbonToggleButton()
        Me.RTBDynamicFunctionsSumsTop = New RibbonToggleButton()
        Me.RTBDynamicFunctionsAverageTop = New RibbonToggleButton()
        ' Every toggle is given empty Text except Sparklines, which is the only button captioned
        ' in this method.
        Me.RTBStaticFunctionsSumsTop.Text = ""
        Me.RTBStaticFunctionsAverageTop.Text = ""
        Me.RTBStaticFunctionsPercentInSeriesTop.Text = ""
        Me.RTBStaticFunctionsPercentInSetTop.Text = ""
        Me.RTBStaticFunctionsMaxTop.Text = ""
        Me.RTBStaticFunctionsMinTop.Text = ""
        Me.RTBStaticFunctionsOccurencesTop.Text = ""
        Me.RTBStaticFunctionsSTDDevTop.Text = ""
        Me.RTBStaticFunctionsDifferenceTop.Text = ""
        Me.RTBStaticFunctionsRankTop.Text = ""
        Me.RTBStaticFunctionsSparklinesTop.Text = "Sparklines"
        Me.RTBDynamicFunctionsSumsTop.Text = ""
        Me.RTBDynamicFunctionsAverageTop.Text = ""
        ' The Items.Add order below sets the menu layout. It runs: static label, Sums, Average |
        ' PercentInSeries, PercentInSet | Max, Min | Occurences, STDDev | Difference, Rank, then
        ' "Graphs", Sparklines, dynamic label, dynamic Sums, dynamic Average. That makes 3 labels,
        ' 4 separators and 13 toggles.
        Me.RSBInsertFunctionsTop.Items.Add(Me.RLStaticFunctionsTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsSumsTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsAverageTop)
        ' Each separator is a new instance because each one sits at its own position in the list.
        Me.RSBInsertFunctionsTop.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsPercentInSeriesTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsPercentInSetTop)
        Me.RSBInsertFunctionsTop.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsMaxTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsMinTop)
        Me.RSBInsertFunctionsTop.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsOccurencesTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsSTDDevTop)
        Me.RSBInsertFunctionsTop.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsDifferenceTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsRankTop)
        ' The "Graphs" label sits between Rank and Sparklines, so Sparklines shows under its own
        ' caption and not as part of the last separated group.
        MyGraphsLabelTop = New RibbonLabel()
        MyGraphsLabelTop.Text = "Graphs"
        Me.RSBInsertFunctionsTop.Items.Add(MyGraphsLabelTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBStaticFunctionsSparklinesTop)
        ' The dynamic label and its two toggles come last, after the Graphs group. They are added
        ' in this menu but get no Tag further down.
        Me.RSBInsertFunctionsTop.Items.Add(Me.RLDynamicFunctionsTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBDynamicFunctionsSumsTop)
        Me.RSBInsertFunctionsTop.Items.Add(Me.RTBDynamicFunctionsAverageTop)

        '-- Bottom
        Me.RTBStaticFunctionsSumsBottom = New RibbonToggleButton()
        ' The bottom menu repeats the top layout item for item. A change to one side's structure
        ' has to be made on all four sides, or the menus will differ.
        Me.RTBStaticFunctionsAverageBottom = New RibbonToggleButton()
        Me.RTBStaticFunctionsPercentInSeriesBottom = New RibbonToggleButton()
        Me.RTBStaticFunctionsPercentInSetBottom = New RibbonToggleButton()
        Me.RTBStaticFunctionsMaxBottom = New RibbonToggleButton()
        Me.RTBStaticFunctionsMinBottom = New RibbonToggleButton()
        Me.RTBStaticFunctionsOccurencesBottom = New RibbonToggleButton()
        Me.RTBStaticFunctionsDifferenceBottom = New RibbonToggleButton()
        Me.RTBStaticFunctionsSTDDevBottom = New RibbonToggleButton()
        Me.RTBStaticFunctionsRankBottom = New RibbonToggleButton()
        Me.RTBStaticFunctionsSparklinesBottom = New RibbonToggleButton()
        Me.RTBDynamicFunctionsSumsBottom = New RibbonToggleButton()
        Me.RTBDynamicFunctionsAverageBottom = New RibbonToggleButton()
        Me.RTBStaticFunctionsSumsBottom.Text = ""
        Me.RTBStaticFunctionsAverageBottom.Text = ""
        Me.RTBStaticFunctionsPercentInSeriesBottom.Text = ""
        Me.RTBStaticFunctionsPercentInSetBottom.Text = ""
        Me.RTBStaticFunctionsMaxBottom.Text = ""
        Me.RTBStaticFunctionsMinBottom.Text = ""
        Me.RTBStaticFunctionsOccurencesBottom.Text = ""
        Me.RTBStaticFunctionsSTDDevBottom.Text = ""
        Me.RTBStaticFunctionsDifferenceBottom.Text = ""
        Me.RTBStaticFunctionsRankBottom.Text = ""
        Me.RTBStaticFunctionsSparklinesBottom.Text = "Sparklines"
        Me.RTBDynamicFunctionsSumsBottom.Text = ""
        Me.RTBDynamicFunctionsAverageBottom.Text = ""
        ' Uses the same 20-item sequence as the top menu, built from the bottom-side fields.
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RLStaticFunctionsBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsSumsBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsAverageBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsPercentInSeriesBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsPercentInSetBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsMaxBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsMinBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsOccurencesBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsSTDDevBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsDifferenceBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsRankBottom)
        ' A separate Graphs label is made for the bottom menu, not a shared reuse of the top one.
        MyGraphsLabelBottom = New RibbonLabel()
        MyGraphsLabelBottom.Text = "Graphs"
        Me.RSBInsertFunctionsBottom.Items.Add(MyGraphsLabelBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBStaticFunctionsSparklinesBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RLDynamicFunctionsBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBDynamicFunctionsSumsBottom)
        Me.RSBInsertFunctionsBottom.Items.Add(Me.RTBDynamicFunctionsAverageBottom)

        '-- Right
        Me.RTBStaticFunctionsSumsRight = New RibbonToggleButton()
        ' Right is built before left. Each menu is independent, so this order has no effect on
        ' behaviour.
        Me.RTBStaticFunctionsAverageRight = New RibbonToggleButton()
        Me.RTBStaticFunctionsPercentInSeriesRight = New RibbonToggleButton()
        Me.RTBStaticFunctionsPercentInSetRight = New RibbonToggleButton()
        Me.RTBStaticFunctionsMaxRight = New RibbonToggleButton()
        Me.RTBStaticFunctionsMinRight = New RibbonToggleButton()
        Me.RTBStaticFunctionsOccurencesRight = New RibbonToggleButton()
        Me.RTBStaticFunctionsDifferenceRight = New RibbonToggleButton()
        Me.RTBStaticFunctionsSTDDevRight = New RibbonToggleButton()
        Me.RTBStaticFunctionsRankRight = New RibbonToggleButton()
        Me.RTBStaticFunctionsSparklinesRight = New RibbonToggleButton()
        Me.RTBDynamicFunctionsSumsRight = New RibbonToggleButton()
        Me.RTBDynamicFunctionsAverageRight = New RibbonToggleButton()
        Me.RTBStaticFunctionsSumsRight.Text = ""
        Me.RTBStaticFunctionsAverageRight.Text = ""
        Me.RTBStaticFunctionsPercentInSeriesRight.Text = ""
        Me.RTBStaticFunctionsPercentInSetRight.Text = ""
        Me.RTBStaticFunctionsMaxRight.Text = ""
        Me.RTBStaticFunctionsMinRight.Text = ""
        Me.RTBStaticFunctionsOccurencesRight.Text = ""
        Me.RTBStaticFunctionsSTDDevRight.Text = ""
        Me.RTBStaticFunctionsDifferenceRight.Text = ""
        Me.RTBStaticFunctionsRankRight.Text = ""
        Me.RTBStaticFunctionsSparklinesRight.Text = "Sparklines"
        Me.RTBDynamicFunctionsSumsRight.Text = ""
        Me.RTBDynamicFunctionsAverageRight.Text = ""
        ' Uses the same 20-item sequence as the top menu, built from the right-side fields.
        Me.RSBInsertFunctionsRight.Items.Add(Me.RLStaticFunctionsRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsSumsRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsAverageRight)
        Me.RSBInsertFunctionsRight.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsPercentInSeriesRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsPercentInSetRight)
        Me.RSBInsertFunctionsRight.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsMaxRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsMinRight)
        Me.RSBInsertFunctionsRight.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsOccurencesRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsSTDDevRight)
        Me.RSBInsertFunctionsRight.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsDifferenceRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsRankRight)
        MyGraphsLabelRight = New RibbonLabel()
        MyGraphsLabelRight.Text = "Graphs"
        Me.RSBInsertFunctionsRight.Items.Add(MyGraphsLabelRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBStaticFunctionsSparklinesRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RLDynamicFunctionsRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBDynamicFunctionsSumsRight)
        Me.RSBInsertFunctionsRight.Items.Add(Me.RTBDynamicFunctionsAverageRight)

        '-- Left
        Me.RTBStaticFunctionsSumsLeft = New RibbonToggleButton()
        ' The left menu, last of the four, again follows the same layout.
        Me.RTBStaticFunctionsAverageLeft = New RibbonToggleButton()
        Me.RTBStaticFunctionsPercentInSeriesLeft = New RibbonToggleButton()
        Me.RTBStaticFunctionsPercentInSetLeft = New RibbonToggleButton()
        Me.RTBStaticFunctionsMaxLeft = New RibbonToggleButton()
        Me.RTBStaticFunctionsMinLeft = New RibbonToggleButton()
        Me.RTBStaticFunctionsOccurencesLeft = New RibbonToggleButton()
        Me.RTBStaticFunctionsDifferenceLeft = New RibbonToggleButton()
        Me.RTBStaticFunctionsSTDDevLeft = New RibbonToggleButton()
        Me.RTBStaticFunctionsRankLeft = New RibbonToggleButton()
        Me.RTBStaticFunctionsSparklinesLeft = New RibbonToggleButton()
        Me.RTBDynamicFunctionsSumsLeft = New RibbonToggleButton()
        Me.RTBDynamicFunctionsAverageLeft = New RibbonToggleButton()
        Me.RTBStaticFunctionsSumsLeft.Text = ""
        Me.RTBStaticFunctionsAverageLeft.Text = ""
        Me.RTBStaticFunctionsPercentInSeriesLeft.Text = ""
        Me.RTBStaticFunctionsPercentInSetLeft.Text = ""
        Me.RTBStaticFunctionsMaxLeft.Text = ""
        Me.RTBStaticFunctionsMinLeft.Text = ""
        Me.RTBStaticFunctionsOccurencesLeft.Text = ""
        Me.RTBStaticFunctionsSTDDevLeft.Text = ""
        Me.RTBStaticFunctionsDifferenceLeft.Text = ""
        Me.RTBStaticFunctionsRankLeft.Text = ""
        Me.RTBStaticFunctionsSparklinesLeft.Text = "Sparklines"
        Me.RTBDynamicFunctionsSumsLeft.Text = ""
        Me.RTBDynamicFunctionsAverageLeft.Text = ""
        ' Uses the same 20-item sequence as the top menu, built from the left-side fields.
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RLStaticFunctionsLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsSumsLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsAverageLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsPercentInSeriesLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsPercentInSetLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsMaxLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsMinLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsOccurencesLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsSTDDevLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(New RibbonSeparator())
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsDifferenceLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsRankLeft)
        MyGraphsLabelLeft = New RibbonLabel()
        MyGraphsLabelLeft.Text = "Graphs"
        Me.RSBInsertFunctionsLeft.Items.Add(MyGraphsLabelLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBStaticFunctionsSparklinesLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RLDynamicFunctionsLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBDynamicFunctionsSumsLeft)
        Me.RSBInsertFunctionsLeft.Items.Add(Me.RTBDynamicFunctionsAverageLeft)

        '-- Show modes
        Me.RTBStaticFunctionsSumsTop.Tag = PivotShowMode.SumsTop
        ' Tags connect each static toggle to one PivotShowMode member named for both function and
        ' side. For example, clicking the Max button in the left menu reaches OnInsertFunctionsAs
        ' with a sender whose Tag is PivotShowMode.MaxLeft. Eleven functions times four sides
        ' gives 44 tagged buttons.
        Me.RTBStaticFunctionsSumsBottom.Tag = PivotShowMode.SumsBottom
        Me.RTBStaticFunctionsSumsLeft.Tag = PivotShowMode.SumsLeft
        Me.RTBStaticFunctionsSumsRight.Tag = PivotShowMode.SumsRight
        Me.RTBStaticFunctionsAverageTop.Tag = PivotShowMode.AverageTop
        Me.RTBStaticFunctionsAverageBottom.Tag = PivotShowMode.AverageBottom
        Me.RTBStaticFunctionsAverageLeft.Tag = PivotShowMode.AverageLeft
        Me.RTBStaticFunctionsAverageRight.Tag = PivotShowMode.AverageRight
        Me.RTBStaticFunctionsPercentInSeriesTop.Tag = PivotShowMode.PercentInSeriesTop
        Me.RTBStaticFunctionsPercentInSeriesBottom.Tag = PivotShowMode.PercentInSeriesBottom
        Me.RTBStaticFunctionsPercentInSeriesLeft.Tag = PivotShowMode.PercentInSeriesLeft
        Me.RTBStaticFunctionsPercentInSeriesRight.Tag = PivotShowMode.PercentInSeriesRight
        Me.RTBStaticFunctionsPercentInSetTop.Tag = PivotShowMode.PercentInSetTop
        Me.RTBStaticFunctionsPercentInSetBottom.Tag = PivotShowMode.PercentInSetBottom
        Me.RTBStaticFunctionsPercentInSetLeft.Tag = PivotShowMode.PercentInSetLeft
        Me.RTBStaticFunctionsPercentInSetRight.Tag = PivotShowMode.PercentInSetRight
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
        Me.RTBStaticFunctionsSTDDevTop.Tag = PivotShowMode.STDDevTop
        Me.RTBStaticFunctionsSTDDevBottom.Tag = PivotShowMode.STDDevBottom
        Me.RTBStaticFunctionsSTDDevLeft.Tag = PivotShowMode.STDDevLeft
        Me.RTBStaticFunctionsSTDDevRight.Tag = PivotShowMode.STDDevRight
        Me.RTBStaticFunctionsDifferenceTop.Tag = PivotShowMode.DifferenceTop
        Me.RTBStaticFunctionsDifferenceBottom.Tag = PivotShowMode.DifferenceBottom
        Me.RTBStaticFunctionsDifferenceLeft.Tag = PivotShowMode.DifferenceLeft
        Me.RTBStaticFunctionsDifferenceRight.Tag = PivotShowMode.DifferenceRight
        Me.RTBStaticFunctionsRankTop.Tag = PivotShowMode.RankTop
        Me.RTBStaticFunctionsRankBottom.Tag = PivotShowMode.RankBottom
        Me.RTBStaticFunctionsRankLeft.Tag = PivotShowMode.RankLeft
        Me.RTBStaticFunctionsRankRight.Tag = PivotShowMode.RankRight
        ' Sparklines is tagged like the calculated functions, so the handler can treat it through
        ' the same PivotShowMode path.
        Me.RTBStaticFunctionsSparklinesTop.Tag = PivotShowMode.SparklinesTop
        Me.RTBStaticFunctionsSparklinesBottom.Tag = PivotShowMode.SparklinesBottom
        Me.RTBStaticFunctionsSparklinesLeft.Tag = PivotShowMode.SparklinesLeft
        Me.RTBStaticFunctionsSparklinesRight.Tag = PivotShowMode.SparklinesRight

        '-- Handlers
        For Each MyItem As Object In Me.RSBInsertFunctionsTop.Items
            ' The exact type test (Is GetType) picks out the toggles and skips labels and
            ' separators; an item of a type derived from RibbonToggleButton would also be skipped.
            ' Each menu holds 13 toggles, so 52 handlers are attached in all, including the
            ' untagged dynamic Sums and Average buttons.
            If MyItem.GetType() Is GetType(RibbonToggleButton) Then
                ' The loop variable is typed Object, so it has to be cast before AddHandler can
                ' bind to the toggle's Click event. All buttons share one handler, which is why
                ' the Tag values above matter.
                AddHandler CType(MyItem, RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next
        ' The same wiring as the top loop, applied to the bottom menu.
        For Each MyItem As Object In Me.RSBInsertFunctionsBottom.Items
            If MyItem.GetType() Is GetType(RibbonToggleButton) Then
                AddHandler CType(MyItem, RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next
        ' The same wiring, applied to the left menu.
        For Each MyItem As Object In Me.RSBInsertFunctionsLeft.Items
            If MyItem.GetType() Is GetType(RibbonToggleButton) Then
                AddHandler CType(MyItem, RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next
        ' The same wiring, applied to the right menu. After this loop all four menus are complete,
        ' which is the state the early-exit check at the top of this method relies on.
        For Each MyItem As Object In Me.RSBInsertFunctionsRight.Items
            If MyItem.GetType() Is GetType(RibbonToggleButton) Then
                AddHandler CType(MyItem, RibbonToggleButton).Click, AddressOf OnInsertFunctionsAs
            End If
        Next
    End Sub
#End Region

End Class
