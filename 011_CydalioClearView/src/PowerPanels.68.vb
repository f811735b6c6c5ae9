' Rebuilds the ribbon's pivot-table menus for the given pivot table, or hides and disables them
' when it is Nothing. Each call first resets tabs, groups and measure or query buttons to a hidden
' or disabled state, then re-enables only what the current table supports, branching on its query
' usage mode. MDX tables get measure galleries, the filter explorer, measure groups and
' filter-limit menus; DAX tables get query-axis menus and drill-through actions. Later visibility
' decisions read the results of earlier ones, so the order of steps matters. The filter
' display-mode dropdown is built once and then re-synced with the table's FiltersDisplayMode on
' every call.
Imports Cydalio.Connectors.Olap

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents


#Region "Pivot Table Menu"

    ''' <summary>
    ''' Passing Nothing leaves every pivot-table-dependent control hidden or disabled, while the
    ''' graph tools and the table design tab are still governed by PivotGraph, DAXTable and
    ''' SQLTable.
    ''' </summary>
    Private Sub InitialisePivotTableMenus(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)

        ' These locals are declared up front and reused as loop variables in the measure-group and
        ' filter-mode loops below.
        Dim gs As Cydalio.Connectors.Olap.MeasureGroup = Nothing
        Dim e2 As C1.Win.C1Ribbon.RibbonButton = Nothing
        Dim son As Object = Nothing
        Dim item As Object = Nothing
        Dim btn As C1.Win.C1Ribbon.RibbonToggleButton = Nothing

        Me.ctgGraphTools.Visible = (Not Me.PivotGraph Is Nothing)
        Me.ctgPivotTableTools.Visible = (Not MyPivotTable Is Nothing)
        Me.ctgSparklineTools.Visible = False

        Me.cboTableStyles.Enabled = (Not MyPivotTable Is Nothing)
        Me.cboNumberFormats.Enabled = (Not MyPivotTable Is Nothing)
        Me.cboFontSize.Enabled = (Not MyPivotTable Is Nothing)

        Me.btnEditQuery.Visible = False
        Me.grpFilters.Visible = False

        Me.tabTableDesign.Visible = False

        If Me.FilterExplorer.Visible Then
            Me.FilterExplorer.Clear()
        End If

        If Me.ConditionalExplorer.Visible Then
            Me.ConditionalExplorer.Clear()
        End If

        ' The layout button is enabled only for MDX tables, not DAX ones.
        Me.btnPivotTableLayout.Enabled = (Not MyPivotTable Is Nothing) AndAlso (MyPivotTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.MDX)
        Me.btnRefreshTable.Enabled = (Not MyPivotTable Is Nothing)
        Me.tabPivotTableLayout.Visible = (Not MyPivotTable Is Nothing)
        Me.btnExportTable.Enabled = (Not MyPivotTable Is Nothing)

        ' The design tab stays visible for any of the three table kinds, so a DAX or SQL table
        ' keeps it even when no pivot table is given.
        Me.tabTableDesign.Visible = (Not MyPivotTable Is Nothing) OrElse (Not Me.DAXTable Is Nothing) OrElse (Not Me.SQLTable Is Nothing)

        Me.tabPivotTableOptions.Enabled = (Not MyPivotTable Is Nothing)
        Me.tabPivotTableOptions.Visible = (Not MyPivotTable Is Nothing)
        Me.tabPivotTableAnalyse.Visible = (Not MyPivotTable Is Nothing)

        Me.grpMeasures.Enabled = (Not MyPivotTable Is Nothing)
        Me.grpChartMeasures.Enabled = (Not MyPivotTable Is Nothing)
        Me.grpFilters.Enabled = (Not MyPivotTable Is Nothing)
        Me.grpDetailsGridMeasures.Enabled = (Not MyPivotTable Is Nothing)

        ' Every measure and query button is hidden first, so nothing from the previously shown
        ' table survives; the branches below turn back on only those the current table supports.
        Me.btnSwapMeasures.Visible = False
        Me.btnMoveMeasuresUp.Visible = False
        Me.btnMoveMeasuresDown.Visible = False
        Me.btnPivotTableMeasures.Visible = False
        Me.btnChartMeasures.Visible = False
        Me.btnMeasures.Visible = False
        Me.btnMeasuresDisplay.Visible = False
        Me.btnQueryColumns.Visible = False
        Me.btnQueryRows.Visible = False
        Me.btnQueryFilters.Visible = False
        Me.btnQueryValues.Visible = False
        Me.btnMeasureGroups.Visible = False
        Me.btnFiltersLimit.Visible = False

        Me.grpMeasures.Visible = False
        Me.grpChartMeasures.Visible = False
        Me.grpFilters.Visible = False
        Me.grpDetailsGridMeasures.Visible = False

        Me.btnEditQuery.Visible = False

        Me.btnDrillDown.Enabled = False
        Me.btnDrillUp.Enabled = False
        Me.btnDrillThrough.Enabled = False
        Me.btnExpandAll.Enabled = False

        ' Drill-through actions are refilled only in the DAX branch when the table can drill
        ' through, and the dropdown's visibility later follows its item count.
        If Me.btnDrillThroughActions.Items.Count > 0 Then
            Me.btnDrillThroughActions.Items.Clear()
        End If

        If Not MyPivotTable Is Nothing Then

            ' The galleries are emptied before refilling so that items do not pile up across
            ' repeated calls.
            If Me.grpFilters.Items.Count > 0 Then
                Me.grpFilters.Items.Clear()
            End If

            If Me.grpChartMeasures.Items.Count > 0 Then
                Me.grpChartMeasures.Items.Clear()
            End If

            If Me.grpMeasures.Items.Count > 0 Then
                Me.grpMeasures.Items.Clear()
            End If

            If Me.grpDetailsGridMeasures.Items.Count > 0 Then
                Me.grpDetailsGridMeasures.Items.Clear()
            End If

            Me.btnEditQuery.Visible = (MyPivotTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.DAX)

            If MyPivotTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.MDX Then

                Me.FillPivotTableMeasures(MyPivotTable)
                Me.FillChartMeasures(MyPivotTable)
                Me.FillDetailsGridMeasures(MyPivotTable)

                ' Swapping needs both the pivot measures gallery and the chart measures gallery to
                ' hold items.
                Me.btnSwapMeasures.Visible = (Me.grpMeasures.Items.Count > 0) AndAlso (Me.grpChartMeasures.Items.Count > 0)
                Me.btnPivotTableMeasures.Visible = (Me.grpMeasures.Items.Count > 0)

                If Me.FilterExplorer.Visible Then
                    Me.FilterExplorer.Initialise(MyPivotTable)
                End If

                ' Measure groups, the filters limit and the four galleries are shown only when the
                ' table has a query data source; the later dropdown-building blocks are gated on
                ' these same flags.
                Me.btnMeasureGroups.Visible = (Not MyPivotTable.QueryDataSource Is Nothing)
                Me.btnFiltersLimit.Visible = Me.btnMeasureGroups.Visible

                Me.grpFilters.Visible = Me.btnFiltersLimit.Visible
                Me.grpMeasures.Visible = Me.btnMeasureGroups.Visible
                Me.grpChartMeasures.Visible = Me.btnMeasureGroups.Visible
                Me.grpDetailsGridMeasures.Visible = Me.btnMeasureGroups.Visible

                Me.btnMeasures.Visible = (Me.grpMeasures.Items.Count > 0)

            ElseIf MyPivotTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.DAX Then

                ' All four axis buttons appear as soon as the DAX query has at least one axis.
                Me.btnQueryColumns.Visible = (Not MyPivotTable.Query Is Nothing) AndAlso (MyPivotTable.Query.Axes.Count > 0)
                Me.btnQueryRows.Visible = (Not MyPivotTable.Query Is Nothing) AndAlso (MyPivotTable.Query.Axes.Count > 0)
                Me.btnQueryFilters.Visible = (Not MyPivotTable.Query Is Nothing) AndAlso (MyPivotTable.Query.Axes.Count > 0)
                Me.btnQueryValues.Visible = (Not MyPivotTable.Query Is Nothing) AndAlso (MyPivotTable.Query.Axes.Count > 0)

                Me.FillQueryMenus(MyPivotTable)

                ' In DAX mode the Measures button needs exactly two query axes.
                Me.btnMeasures.Visible = (Not MyPivotTable.Query Is Nothing) AndAlso (MyPivotTable.Query.Axes.Count = 2)

                Me.btnDrillThrough.Enabled = MyPivotTable.CanDrillThrough

                If MyPivotTable.CanDrillThrough Then
                    Me.FillDrillThroughActions()
                End If

            End If

        End If

        ' This runs for every call, so a previous table's actions hide the dropdown once they have
        ' been cleared above.
        Me.btnDrillThroughActions.Visible = (Me.btnDrillThroughActions.Items.Count > 0)

        Me.btnMeasureSettings.Visible = (Not MyPivotTable Is Nothing) AndAlso (Me.grpMeasures.Items.Count > 0)

        ' The up and down buttons follow the pivot measures button, which only the MDX branch can
        ' turn on.
        Me.btnMoveMeasuresUp.Visible = Me.btnPivotTableMeasures.Visible
        Me.btnMoveMeasuresDown.Visible = Me.btnPivotTableMeasures.Visible

        Me.btnChartMeasures.Visible = (Not MyPivotTable Is Nothing) AndAlso (Me.grpChartMeasures.Items.Count > 0)

        Me.btnMeasuresDisplay.Visible = Me.btnMeasures.Visible

        Me.InitialiseMeasureMenus(MyPivotTable)

        ' When pivot measures are present, the query menus are filled and all four axis buttons
        ' are forced visible, whatever the earlier axis test gave.
        If Me.btnPivotTableMeasures.Visible Then

            Me.FillQueryMenus(MyPivotTable)

            Me.btnQueryColumns.Visible = True
            Me.btnQueryRows.Visible = True
            Me.btnQueryFilters.Visible = True
            Me.btnQueryValues.Visible = True

            ' The sparkline tools context appears if any of the four sparkline position toggles is
            ' pressed.
            Me.ctgSparklineTools.Visible = Me.RTBStaticFunctionsSparklinesTop.Pressed OrElse _
                                           Me.RTBStaticFunctionsSparklinesBottom.Pressed OrElse _
                                           Me.RTBStaticFunctionsSparklinesRight.Pressed OrElse _
                                           Me.RTBStaticFunctionsSparklinesLeft.Pressed

        End If

        If Not Me.PivotGraph Is Nothing Then
            Me.InitialisePivotGraphMenus()
        End If

        If Not MyPivotTable Is Nothing Then

            ' Conditional buttons and segmentation menus are only refreshed when their groups
            ' already hold items.
            Me.InitialiseConditionalMenus(MyPivotTable)

            If Me.grpConditionalFormatting.Items.Count > 0 Then
                Me.InitialiseConditionalButtons()
            End If

            If Me.grpSegmentation.Items.Count > 0 Then
                Me.SetSegmentationMenus(False)
            End If

            ' The Measures button is recomputed here and overrides its earlier value; in MDX it
            ' takes the swap button's visibility. For example, 3 pivot measures with 0 chart
            ' measures gives True at the earlier step but False here.
            If MyPivotTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.MDX Then
                Me.btnMeasures.Visible = Me.btnSwapMeasures.Visible
            ElseIf MyPivotTable.QueryUsageMode = Cydalio.Solutions.QueryUsageMode.DAX Then
                Me.btnMeasures.Visible = (Not MyPivotTable.Query Is Nothing) AndAlso (MyPivotTable.Query.Axes.Count = 2)
            End If

            ' After filling, the button is hidden again if the fill produced no items.
            If Me.btnMeasures.Visible Then
                Me.FillMeasures(MyPivotTable)
                Me.btnMeasures.Visible = (Me.btnMeasures.Items.Count > 0)
            End If

            ' The display button's visibility was copied from the Measures button before the
            ' recompute above.
            If Me.btnMeasuresDisplay.Visible Then
                Me.FillMeasureDisplayMenus(MyPivotTable)
                Me.btnMeasuresDisplay.Visible = (Me.btnMeasuresDisplay.Items.Count > 0)
            End If

        End If

        ' The measure-group dropdown is rebuilt on each call. Any exception is swallowed, which
        ' leaves whatever items were added before the failure.
        If Me.btnMeasureGroups.Visible Then

            Try

                Me.btnMeasureGroups.Items.Clear()

                If Not MyPivotTable.Cube Is Nothing AndAlso MyPivotTable.Cube.Measures.Count > 0 Then

                    Dim b As Cydalio.Connectors.Olap.Level = MyPivotTable.Cube.MeasuresLevel

                    ' Exit Try leaves the dropdown empty when the cube has no measures level.
                    If b Is Nothing Then Exit Try

                    Dim gr As Cydalio.Connectors.Olap.MeasureGroups = b.MeasureGroups

                    If Not gr Is Nothing AndAlso gr.Count > 0 Then

                        For Each gs In gr

                            ' Groups that return no measures are skipped, so they never get a menu
                            ' entry.
                            If Not gs.GetMeasures(False) Is Nothing AndAlso gs.GetMeasures(False).Count > 0 Then

                                e2 = New C1.Win.C1Ribbon.RibbonButton(gs.Caption)

                                AddHandler e2.Click, AddressOf OnMeasureGroupSelected

                                Me.btnMeasureGroups.Items.Add(e2)

                                ' The tag carries the MeasureGroup so that the shared
                                ' OnMeasureGroupSelected handler can tell which entry was clicked;
                                ' the "All" entry is tagged with the whole collection instead.
                                e2.Tag = gs

                            End If

                        Next

                        If Me.btnMeasureGroups.Items.Count > 0 Then

                            Dim e1 As New C1.Win.C1Ribbon.RibbonButton("All")

                            AddHandler e1.Click, AddressOf OnMeasureGroupSelected
                            e1.Tag = gr

                            ' Both inserts go at index 0, so the final order is "All", then the
                            ' separator, then the groups. With groups A and B this gives All,
                            ' separator, A, B.
                            Me.btnMeasureGroups.Items.Insert(0, New C1.Win.C1Ribbon.RibbonSeparator)
                            Me.btnMeasureGroups.Items.Insert(0, e1)

                        End If

                    End If

                End If

            Catch er As Exception

            End Try

        End If

        If Me.btnFiltersLimit.Visible Then

            Try

                Dim d1 As C1.Win.C1Ribbon.RibbonToggleButton
                Dim display As FiltersDisplayModeEnum = MyPivotTable.FiltersDisplayMode

                ' The mode items and their Click handlers are created only while the dropdown is
                ' empty, so later calls never attach a second handler to the same toggle.
                If Me.btnFiltersLimit.Items.Count = 0 Then

                    Dim u As New C1.Win.C1Ribbon.RibbonLabel
                    u.Text = "Show"
                    Me.btnFiltersLimit.Items.Add(u)

                    d1 = New C1.Win.C1Ribbon.RibbonToggleButton
                    d1.Text = "All filters"
                    d1.Tag = FiltersDisplayModeEnum.AllFilters
                    Me.btnFiltersLimit.Items.Add(d1)

                    u = New C1.Win.C1Ribbon.RibbonLabel
                    u.Text = "Show only"
                    Me.btnFiltersLimit.Items.Add(u)

                    d1 = New C1.Win.C1Ribbon.RibbonToggleButton
                    d1.Text = "User defined"
                    d1.Tag = FiltersDisplayModeEnum.SuggestedFilters
                    Me.btnFiltersLimit.Items.Add(d1)

                    d1 = New C1.Win.C1Ribbon.RibbonToggleButton
                    d1.Text = "Regular hierarchies"
                    d1.Tag = FiltersDisplayModeEnum.SuggestedRegularHierarchies
                    Me.btnFiltersLimit.Items.Add(d1)

                    d1 = New C1.Win.C1Ribbon.RibbonToggleButton
                    d1.Text = "Attribute hierarchies"
                    d1.Tag = FiltersDisplayModeEnum.SuggestedAttributes
                    Me.btnFiltersLimit.Items.Add(d1)

                    d1 = New C1.Win.C1Ribbon.RibbonToggleButton
                    d1.Text = "Parent-child hierarchies"
                    d1.Tag = FiltersDisplayModeEnum.SuggestedParentChildHierarchies
                    Me.btnFiltersLimit.Items.Add(d1)


                    u = New C1.Win.C1Ribbon.RibbonLabel
                    u.Text = "Show predefined list"
                    Me.btnFiltersLimit.Items.Add(u)

                    d1 = New C1.Win.C1Ribbon.RibbonToggleButton
                    d1.Text = "Selected hierarchies"
                    d1.Tag = FiltersDisplayModeEnum.providerSupplied
                    Me.btnFiltersLimit.Items.Add(d1)

                    Me.btnFiltersLimit.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)

                    d1 = New C1.Win.C1Ribbon.RibbonToggleButton
                    d1.Text = "Edit..."
                    d1.Tag = FiltersDisplayModeEnum.UserDefined
                    Me.btnFiltersLimit.Items.Add(d1)

                    d1 = New C1.Win.C1Ribbon.RibbonToggleButton
                    d1.Text = "Clear"
                    d1.Tag = FiltersDisplayModeEnum.None
                    Me.btnFiltersLimit.Items.Add(d1)

                    ' The exact type test skips the labels and the separator, so only toggle
                    ' buttons get the handler.
                    For Each son In Me.btnFiltersLimit.Items
                        If son.GetType Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then
                            AddHandler CType(son, C1.Win.C1Ribbon.RibbonToggleButton).Click, AddressOf OnFilterDisplayMode
                        End If
                    Next

                End If

                For Each item In Me.btnFiltersLimit.Items

                    If item.GetType Is GetType(C1.Win.C1Ribbon.RibbonToggleButton) Then

                        btn = TryCast(item, C1.Win.C1Ribbon.RibbonToggleButton)

                        If btn Is Nothing Then
                            Continue For
                        End If

                        If btn.Tag Is Nothing Then
                            Continue For
                        End If

                        ' Checking the tag's type guarantees that the CInt conversion below reads
                        ' a display-mode value.
                        If Not btn.Tag.GetType Is GetType(FiltersDisplayModeEnum) Then
                            Continue For
                        End If

                        ' "Edit..." and "Clear" act as commands: they are never shown pressed and
                        ' appear only when the table has suggested filters. Every other toggle is
                        ' pressed only when its tag equals the table's current mode; for example,
                        ' SuggestedAttributes presses "Attribute hierarchies" and unpresses the
                        ' rest.
                        Select Case CInt(btn.Tag)
                            Case FiltersDisplayModeEnum.UserDefined, FiltersDisplayModeEnum.None
                                btn.Pressed = False
                                btn.Visible = (Not MyPivotTable.SuggestedFilters Is Nothing) AndAlso (MyPivotTable.SuggestedFilters.Count > 0)
                            Case Else
                                btn.Pressed = (CInt(btn.Tag) = display)
                        End Select

                    End If

                Next

            Catch er As Exception

            End Try

        End If

    End Sub

#End Region

End Class
