' Left out (README): menus of another window designer that nothing building reaches (their caller, the other design's InitialiseRibbon in PowerWindow.113.Other, is left out too), resting on names no part holds.
Imports C1.Win.C1Ribbon
Imports System.Data.SqlClient
Imports Cydalio.Connectors.RTB.RTBStaticFunctions
Imports powerpanels_Sequences
Imports powerpanels_Fields
Imports powerpanels_Periods
Imports powerpanels_Validations
Imports Cydalio.Solutions
Imports Cydalio.Common.Utils
Imports Cydalio.Connectors.Dimensions
Imports PowerPanels.Repositories
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.SQL
Imports Cydalio.Connectors.Repository
Imports Cydalio.ClearView.Objects
Imports Cydalio.ClearView.Objects.Templates
Imports Cydalio.ClearView.Creators
Imports Cydalio.ClearView.Viewers
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.Segmentation.SegmentFilterTab.ControlEventsHandling
Imports Cydalio.Win.OLAP


Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm


#Region " Properties - Menu Enhancement "

    ''' <summary>
    ''' Rebuilds the OLAP ribbon state for the given pivot table, which may be Nothing. It first
    ''' forces most commands to a disabled or hidden baseline, then enables them again according to
    ''' the table's QueryUsageMode (ShowMembers or ShowMeasures), the current selection and the
    ''' items the Fill* helpers put into the combos and menus. Passing Nothing leaves every pivot
    ''' command off; only the map menu and the export group can still show.
    ''' </summary>
    Private Sub InitialisePivotTableMenus(ByVal MyPivotTable As PivotTable)

        ' The map menu follows CurrentMap, not the pivot table, so it can show even when no pivot
        ' table is passed.
        ribMenuAnalysisMap.Visible = (CurrentMap IsNot Nothing)
        ribMenuAnalysisCells.Visible = (MyPivotTable IsNot Nothing)
        ribMenuAnalysisSparklines.Visible = False

        ribOLAPTabMeasures.Enabled = (MyPivotTable IsNot Nothing)
        ribOLAPTabDimensions.Enabled = (MyPivotTable IsNot Nothing)
        ribOLAPTabCells.Enabled = (MyPivotTable IsNot Nothing)

        ribOLAPSearchStep.Enabled = False
        cboOLAPFilterDimension.Visible = False
        ribOLAPGroupExport.Visible = False

        ' An open measures dialog is emptied here. It is reloaded further down only in ShowMembers
        ' mode, so in any other mode it stays empty.
        If MeasuresDialog.Visible Then
            MeasuresDialog.ClearMeasures()
        End If

        If DimensionsDialog.Visible Then
            DimensionsDialog.Hide()
        End If

        ' Duplicating measures is offered only in ShowMembers mode.
        ribOLAPMeasuresDuplicate.Enabled = (MyPivotTable IsNot Nothing) AndAlso (MyPivotTable.QueryUsageMode = QueryUsageMode.ShowMembers)
        ribOLAPResultsProperties.Enabled = (MyPivotTable IsNot Nothing)
        ribOLAPGroupResults.Visible = (MyPivotTable IsNot Nothing)
        ribOLAPResultsData.Enabled = (MyPivotTable IsNot Nothing)
        ' The export group also shows for a SQL or DAX table with no pivot table. This replaces
        ' the plain hide done a few lines above.
        ribOLAPGroupExport.Visible = (MyPivotTable IsNot Nothing) OrElse (Me.SQLTable IsNot Nothing) OrElse (Me.DAXTable IsNot Nothing)

        ribOLAPCalculations.Enabled = (MyPivotTable IsNot Nothing)
        ribOLAPCalculations.Visible = (MyPivotTable IsNot Nothing)
        ribOLAPGroupFilters.Visible = (MyPivotTable IsNot Nothing)

        cboOLAPMeasures.Enabled = (MyPivotTable IsNot Nothing)
        cboOLAPPivotDimension.Enabled = (MyPivotTable IsNot Nothing)
        cboOLAPFilterDimension.Enabled = (MyPivotTable IsNot Nothing)
        cboOLAPDrillDimension.Enabled = (MyPivotTable IsNot Nothing)

        ' From here down to the cell commands, everything is switched off first. Any command a
        ' mode branch below does not touch stays off, and later lines switch on only what the
        ' current state allows.
        ribOLAPCalculationsAggregation.Enabled = False
        ribOLAPMeasuresAggregation.Enabled = False
        ribOLAPMeasuresFormat.Enabled = False
        ribOLAPMeasuresCalculate.Enabled = False
        ribOLAPDimensionsShowOnRows.Enabled = False
        ribOLAPCalculationsNew.Enabled = False
        ribOLAPCalculationsDelete.Enabled = False
        ribOLAPCellsDrillDown.Enabled = False
        ribOLAPCellsDrillColumns.Enabled = False
        ribOLAPCellsSortAscending.Enabled = False
        ribOLAPCellsSortDescending.Enabled = False
        ribOLAPCellsDrillMeasureGroup.Enabled = False
        ribOLAPFiltersFilter.Enabled = False

        cboOLAPMeasures.Visible = False
        cboOLAPPivotDimension.Visible = False
        cboOLAPFilterDimension.Visible = False
        cboOLAPDrillDimension.Visible = False

        ribOLAPSearchStep.Enabled = False
        ribOLAPCellsShowDetails.Enabled = False
        ribOLAPCellsShowTrend.Enabled = False
        ribOLAPCellsDateBreakdown.Enabled = False
        ribOLAPCellsCompare.Enabled = False

        ' Drill levels are cleared on every call, so the enabled test after the mode branches
        ' counts only the levels that FillCellsMenus adds during this call.
        If (ribOLAPCellsDrillLevels.Items.Count > 0) Then
            ribOLAPCellsDrillLevels.Items.Clear()
        End If

        If (MyPivotTable IsNot Nothing) Then
            ' The four combos are emptied before any refill. The later Items.Count tests for
            ' aggregation, format and show-on-rows then reflect only this table; in ShowMeasures
            ' mode they stay empty, so those commands stay off.
            If (cboOLAPFilterDimension.Items.Count > 0) Then
                cboOLAPFilterDimension.Items.Clear()
            End If

            If (cboOLAPPivotDimension.Items.Count > 0) Then
                cboOLAPPivotDimension.Items.Clear()
            End If

            If (cboOLAPMeasures.Items.Count > 0) Then
                cboOLAPMeasures.Items.Clear()
            End If

            If (cboOLAPDrillDimension.Items.Count > 0) Then
                cboOLAPDrillDimension.Items.Clear()
            End If

            ' Search steps are available only in ShowMeasures mode.
            ribOLAPSearchStep.Enabled = (MyPivotTable.QueryUsageMode = QueryUsageMode.ShowMeasures)

            If (MyPivotTable.QueryUsageMode = QueryUsageMode.ShowMembers) Then
                FillMeasuresCombo(MyPivotTable)
                FillPivotDimensionCombo(MyPivotTable)
                FillFilterDimensionCombo(MyPivotTable)

                ' Aggregation needs both lists filled. For example, 3 measures but 0 pivot
                ' dimensions leaves it disabled.
                ribOLAPCalculationsAggregation.Enabled = (cboOLAPMeasures.Items.Count > 0) AndAlso (cboOLAPPivotDimension.Items.Count > 0)
                ribOLAPMeasuresCalculate.Enabled = (cboOLAPMeasures.Items.Count > 0)

                If MeasuresDialog.Visible Then
                    MeasuresDialog.LoadMeasures(MyPivotTable)
                End If

                ' DrillDimension alone decides the measure-group drill and the filter menu, and
                ' with them whether the four combos are shown.
                ribOLAPCellsDrillMeasureGroup.Enabled = (MyPivotTable.DrillDimension IsNot Nothing)
                ribOLAPFiltersFilter.Enabled = ribOLAPCellsDrillMeasureGroup.Enabled
                cboOLAPFilterDimension.Visible = ribOLAPFiltersFilter.Enabled
                cboOLAPMeasures.Visible = ribOLAPCellsDrillMeasureGroup.Enabled
                cboOLAPPivotDimension.Visible = ribOLAPCellsDrillMeasureGroup.Enabled
                cboOLAPDrillDimension.Visible = ribOLAPCellsDrillMeasureGroup.Enabled
                ribOLAPCalculationsNew.Enabled = (cboOLAPMeasures.Items.Count > 0)
            ElseIf (MyPivotTable.QueryUsageMode = QueryUsageMode.ShowMeasures) Then
                ' Each cell action needs a selected grid with at least one selected cell. The null
                ' check comes first so that SelectedCells is never read on Nothing.
                ribOLAPCellsDrillDown.Enabled = (MyPivotTable.SelectedDataGridView IsNot Nothing) AndAlso (MyPivotTable.SelectedDataGridView.SelectedCells.Count > 0)
                ribOLAPCellsDrillColumns.Enabled = (MyPivotTable.SelectedDataGridView IsNot Nothing) AndAlso (MyPivotTable.SelectedDataGridView.SelectedCells.Count > 0)
                ribOLAPCellsSortAscending.Enabled = (MyPivotTable.SelectedDataGridView IsNot Nothing) AndAlso (MyPivotTable.SelectedDataGridView.SelectedCells.Count > 0)
                ribOLAPCellsSortDescending.Enabled = (MyPivotTable.SelectedDataGridView IsNot Nothing) AndAlso (MyPivotTable.SelectedDataGridView.SelectedCells.Count > 0)

                FillCellsMenus(MyPivotTable)

                ' In ShowMeasures mode a new calculation needs exactly two selected cells. One or
                ' three selected cells leaves it disabled.
                ribOLAPCalculationsNew.Enabled = (MyPivotTable.SelectedDataGridView IsNot Nothing) AndAlso (MyPivotTable.SelectedDataGridView.SelectedCells.Count = 2)
                ribOLAPCellsDateBreakdown.Enabled = MyPivotTable.HasDateDimension

                If MyPivotTable.HasDateDimension Then
                    FillDateBreakdownMenu()
                End If
            End If
        End If

        ' In ShowMembers mode FillCellsMenus has not run yet at this point, so drill levels stay
        ' disabled until the block below fills them.
        ribOLAPCellsDrillLevels.Enabled = (ribOLAPCellsDrillLevels.Items.Count > 0)
        ribOLAPCalculationsFormat.Enabled = (MyPivotTable IsNot Nothing) AndAlso (cboOLAPMeasures.Items.Count > 0)
        ' Measure aggregation and format simply follow Calculate, which only the ShowMembers
        ' branch can switch on, when the measures combo has items.
        ribOLAPMeasuresAggregation.Enabled = ribOLAPMeasuresCalculate.Enabled
        ribOLAPMeasuresFormat.Enabled = ribOLAPMeasuresCalculate.Enabled
        ribOLAPDimensionsShowOnRows.Enabled = (MyPivotTable IsNot Nothing) AndAlso (cboOLAPPivotDimension.Items.Count > 0)
        ' Delete copies the state that New has at this moment, before New is recomputed further
        ' down. The Delete menu below therefore depends on this earlier value.
        ribOLAPCalculationsDelete.Enabled = ribOLAPCalculationsNew.Enabled

        ' Runs after the flags above are set and before the final recompute of New and Delete.
        InitialiseCalculationsMenus(MyPivotTable)

        ' When Calculate is on (ShowMembers with measures), the cell menus are filled and the four
        ' cell actions are switched on no matter what is selected.
        If ribOLAPMeasuresCalculate.Enabled Then
            FillCellsMenus(MyPivotTable)
            ribOLAPCellsDrillLevels.Enabled = (ribOLAPCellsDrillLevels.Items.Count > 0)

            ribOLAPCellsDrillDown.Enabled = True
            ribOLAPCellsDrillColumns.Enabled = True
            ribOLAPCellsSortAscending.Enabled = True
            ribOLAPCellsSortDescending.Enabled = True

            ' The sparklines menu shows when any one of the four sparkline values passes
            ' IsNotNothing.
            ribMenuAnalysisSparklines.Visible = IsNotNothing(RTBStaticFunctionsSparklinesTop) OrElse IsNotNothing(RTBStaticFunctionsSparklinesBottom) OrElse IsNotNothing(RTBStaticFunctionsSparklinesRight) OrElse IsNotNothing(RTBStaticFunctionsSparklinesLeft)
        End If

        If (CurrentMap IsNot Nothing) Then
            InitialiseMapMenus()
        End If

        If (MyPivotTable IsNot Nothing) Then
            ' The search-steps combo is filled for any mode. A step is selected only when the
            ' combo ended up with at least one entry.
            FillSearchStepsCombo(MyPivotTable)

            If (cboOLAPSearchSteps.Items.Count > 0) Then
                SelectSearchStep()
            End If

            ' Any entry in the project combo sets SearchStepsDialogVisible to False.
            If (cboOLAPProject.Items.Count > 0) Then
                SearchStepsDialogVisible = False
            End If

            ' New is decided again here. In ShowMembers mode it follows Aggregation (measures and
            ' pivot dimensions both present); in ShowMeasures mode it needs two selected cells. In
            ' any other mode it keeps the value set earlier.
            If (MyPivotTable.QueryUsageMode = QueryUsageMode.ShowMembers) Then
                ribOLAPCalculationsNew.Enabled = ribOLAPCalculationsAggregation.Enabled
            ElseIf (MyPivotTable.QueryUsageMode = QueryUsageMode.ShowMeasures) Then
                ribOLAPCalculationsNew.Enabled = (MyPivotTable.SelectedDataGridView IsNot Nothing) AndAlso (MyPivotTable.SelectedDataGridView.SelectedCells.Count = 2)
            End If

            ' The menu is filled first, then disabled again if the fill produced no entries. The
            ' Delete menu below follows the same pattern.
            If ribOLAPCalculationsNew.Enabled Then
                FillCalculationsNewMenu(MyPivotTable)
                ribOLAPCalculationsNew.Enabled = (ribOLAPCalculationsNew.Items.Count > 0)
            End If

            If ribOLAPCalculationsDelete.Enabled Then
                FillCalculationsDeleteMenu(MyPivotTable)
                ribOLAPCalculationsDelete.Enabled = (ribOLAPCalculationsDelete.Items.Count > 0)
            End If
        End If

        ' Rebuilds the drill-by-measure-group menu from the current level of QueryDimension on
        ' every call. Any exception is caught here, so the menu keeps whatever buttons were added
        ' before the exception, possibly none.
        If ribOLAPCellsDrillMeasureGroup.Enabled Then
            Try
                ribOLAPCellsDrillMeasureGroup.Items.Clear()

                If (MyPivotTable.QueryDimension IsNot Nothing) AndAlso (MyPivotTable.QueryDimension.Levels.Count > 0) Then
                    ' CType raises an exception if CurrentLevel is not an Olap.Level; the
                    ' surrounding Try catches it.
                    Dim MyLevel = CType(MyPivotTable.QueryDimension.CurrentLevel, Cydalio.Connectors.Olap.Level)
                    If (MyLevel IsNot Nothing) Then
                        Dim MyMeasureGroups = CType(MyLevel.MeasureGroups, Cydalio.Connectors.Olap.MeasureGroups)
                        If (MyMeasureGroups IsNot Nothing) AndAlso (MyMeasureGroups.Count > 0) Then
                            For Each MeasureGroup In MyMeasureGroups
                                ' A group gets a button only if GetMeasures(False) returns at
                                ' least one measure. Its Tag holds the group, which
                                ' OnMeasureGroupSelected receives through the clicked button.
                                If (MeasureGroup.GetMeasures(False) IsNot Nothing) AndAlso (MeasureGroup.GetMeasures(False).Count > 0) Then
                                    Dim MyButton As New RibbonButton(CStr(MeasureGroup.Caption))
                                    AddHandler MyButton.Click, AddressOf OnMeasureGroupSelected
                                    ribOLAPCellsDrillMeasureGroup.Items.Add(MyButton)
                                    MyButton.Tag = MeasureGroup
                                End If
                            Next

                            ' Both inserts go to index 0, so the separator is pushed down to index
                            ' 1. The result is "All" (tagged with the whole collection), then the
                            ' separator, then one button per group.
                            If (ribOLAPCellsDrillMeasureGroup.Items.Count > 0) Then
                                Dim AllButton As New RibbonButton("All")
                                AddHandler AllButton.Click, AddressOf OnMeasureGroupSelected
                                AllButton.Tag = MyMeasureGroups
                                ribOLAPCellsDrillMeasureGroup.Items.Insert(0, New RibbonSeparator)
                                ribOLAPCellsDrillMeasureGroup.Items.Insert(0, AllButton)
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' The filter menu is built only once, while it is empty. Every call after that only
        ' re-syncs the checked and enabled state of its buttons.
        If ribOLAPFiltersFilter.Enabled Then
            Try
                Dim MyFiltersDisplayMode As FiltersDisplayModeEnum = MyPivotTable.FiltersDisplayMode

                ' This guard also stops OnFilterDisplayMode from being attached again on later
                ' calls, which would make a click run the handler more than once.
                If (ribOLAPFiltersFilter.Items.Count = 0) Then
                    Dim MyButton As RibbonToggleButton

                    ribOLAPFiltersFilter.Items.Add(New RibbonLabel With {.Text = "Show"})

                    MyButton = New RibbonToggleButton With {.Text = "All filters"}
                    MyButton.Tag = FiltersDisplayModeEnum.Both
                    ribOLAPFiltersFilter.Items.Add(MyButton)

                    ribOLAPFiltersFilter.Items.Add(New RibbonLabel With {.Text = "Show only"})
                    MyButton = New RibbonToggleButton With {.Text = "User defined"}
                    MyButton.Tag = FiltersDisplayModeEnum.Visible
                    ribOLAPFiltersFilter.Items.Add(MyButton)

                    MyButton = New RibbonToggleButton With {.Text = "Regular hierarchies"}
                    MyButton.Tag = FiltersDisplayModeEnum.NonEmpty
                    ribOLAPFiltersFilter.Items.Add(MyButton)

                    MyButton = New RibbonToggleButton With {.Text = "Attribute hierarchies"}
                    MyButton.Tag = FiltersDisplayModeEnum.NonEmptyAttribute
                    ribOLAPFiltersFilter.Items.Add(MyButton)

                    MyButton = New RibbonToggleButton With {.Text = "Parent-child hierarchies"}
                    MyButton.Tag = FiltersDisplayModeEnum.NonEmptyParent
                    ribOLAPFiltersFilter.Items.Add(MyButton)

                    ribOLAPFiltersFilter.Items.Add(New RibbonLabel With {.Text = "Show predefined list"})
                    MyButton = New RibbonToggleButton With {.Text = "Selected hierarchies"}
                    MyButton.Tag = FiltersDisplayModeEnum.Selected
                    ribOLAPFiltersFilter.Items.Add(MyButton)

                    ribOLAPFiltersFilter.Items.Add(New RibbonSeparator)

                    MyButton = New RibbonToggleButton With {.Text = "Edit..."}
                    MyButton.Tag = FiltersDisplayModeEnum.Custom
                    ribOLAPFiltersFilter.Items.Add(MyButton)

                    MyButton = New RibbonToggleButton With {.Text = "Clear"}
                    MyButton.Tag = FiltersDisplayModeEnum.Clear
                    ribOLAPFiltersFilter.Items.Add(MyButton)

                    ' Only items whose exact type is RibbonToggleButton get the handler. Labels
                    ' and separators are skipped.
                    For Each MyItem As Object In ribOLAPFiltersFilter.Items
                        If (MyItem.GetType Is GetType(RibbonToggleButton)) Then
                            AddHandler CType(MyItem, RibbonToggleButton).Click, AddressOf OnFilterDisplayMode
                        End If
                    Next
                End If

                ' Each toggle button's Tag is compared with the table's current
                ' FiltersDisplayMode, read once at the top of this Try block.
                For Each MyObject As Object In ribOLAPFiltersFilter.Items
                    If (MyObject.GetType Is GetType(RibbonToggleButton)) Then
                        Dim MyButton As RibbonToggleButton = TryCast(MyObject, RibbonToggleButton)

                        If (MyButton IsNot Nothing) AndAlso (MyButton.Tag IsNot Nothing) Then
                            If (MyButton.Tag.GetType Is GetType(FiltersDisplayModeEnum)) Then
                                ' Custom and Clear are treated as actions rather than modes. They
                                ' are never shown checked, and they are enabled only when
                                ' CustomFilters has at least one entry.
                                Select Case CInt(MyButton.Tag)
                                    Case FiltersDisplayModeEnum.Custom, FiltersDisplayModeEnum.Clear
                                        MyButton.Checked = False
                                        MyButton.Enabled = (MyPivotTable.CustomFilters IsNot Nothing) AndAlso (MyPivotTable.CustomFilters.Count > 0)
                                    Case Else
                                        ' For example, with FiltersDisplayMode = NonEmpty only the
                                        ' "Regular hierarchies" button is checked, and the other
                                        ' mode buttons are unchecked.
                                        MyButton.Checked = (CInt(MyButton.Tag) = MyFiltersDisplayMode)
                                End Select
                            End If
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End If

    End Sub

#End Region

End Class
