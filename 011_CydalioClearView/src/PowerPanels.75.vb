' Routes a click from one of the ribbon's function controls to the form's pivot table, and
' identifies the control by object reference, not by name or tag. Static-function controls each
' pick one display mode through ShowData. The four sparkline modes also re-evaluate the
' sparkline-column checkbox and choose a SetSparkline position. Dynamic-function controls instead
' flip one boolean property on the pivot table per click. The three stages run in order within one
' call and share only the pivot table reference and the SparklineSet flag, and each Select runs at
' most one branch.
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Has the standard event-handler signature so it can serve as the click handler for many
    ''' controls at once; e is never read, and the sender alone decides what happens.
    ''' </summary>
    Private Sub OnInsertFunctionsAs(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim SparklineSet As Boolean
        Dim PivotTable As Cydalio.Win.OLAP.PivotTable
        Dim SparklineApplied As Boolean
        ' Without a sender none of the identity tests could match, so the handler leaves before
        ' touching the pivot table.
        If MySender Is Nothing Then Return
        ' CType gives the concrete pivot table type, whose ShowData and ShowDynamic properties are
        ' used below. A Nothing result ends the handler before any ribbon state changes, while an
        ' object of an incompatible type would make CType throw.
        PivotTable = CType(Me.PivotTable, Cydalio.Win.OLAP.PivotTable)
        If PivotTable Is Nothing Then Return
        ' SparklineSet records whether the static Select chose a sparkline mode. The placement
        ' block runs only in that case, so the other static modes and all dynamic toggles never
        ' change the sparkline column or its checkbox.
        SparklineSet = False
        'Set the values for static functions
        Select Case True
            ' Select Case True tests each Is comparison from top to bottom and runs the first one
            ' that holds. A sender that is not listed here makes no ShowData call and falls
            ' through to the dynamic Select. Each branch passes the PivotShowMode member whose
            ' name matches the control's suffix.
            Case MySender Is RTBStaticFunctionsSumsTop
                PivotTable.ShowData(PivotShowMode.SumsTop)
            Case MySender Is RTBStaticFunctionsSumsBottom
                PivotTable.ShowData(PivotShowMode.SumsBottom)
            Case MySender Is RTBStaticFunctionsSumsLeft
                PivotTable.ShowData(PivotShowMode.SumsLeft)
            Case MySender Is RTBStaticFunctionsSumsRight
                PivotTable.ShowData(PivotShowMode.SumsRight)
            Case MySender Is RTBStaticFunctionsAverageTop
                PivotTable.ShowData(PivotShowMode.AverageTop)
            Case MySender Is RTBStaticFunctionsAverageBottom
                PivotTable.ShowData(PivotShowMode.AverageBottom)
            Case MySender Is RTBStaticFunctionsAverageLeft
                PivotTable.ShowData(PivotShowMode.AverageLeft)
            Case MySender Is RTBStaticFunctionsAverageRight
                PivotTable.ShowData(PivotShowMode.AverageRight)
            Case MySender Is RTBStaticFunctionsPercentInSeriesLeft
                PivotTable.ShowData(PivotShowMode.PercentInSeriesLeft)
            Case MySender Is RTBStaticFunctionsPercentInSeriesRight
                PivotTable.ShowData(PivotShowMode.PercentInSeriesRight)
            Case MySender Is RTBStaticFunctionsPercentInSeriesTop
                PivotTable.ShowData(PivotShowMode.PercentInSeriesTop)
            Case MySender Is RTBStaticFunctionsPercentInSeriesBottom
                PivotTable.ShowData(PivotShowMode.PercentInSeriesBottom)
            Case MySender Is RTBStaticFunctionsPercentInSetLeft
                PivotTable.ShowData(PivotShowMode.PercentInSetLeft)
            Case MySender Is RTBStaticFunctionsPercentInSetRight
                PivotTable.ShowData(PivotShowMode.PercentInSetRight)
            Case MySender Is RTBStaticFunctionsPercentInSetTop
                PivotTable.ShowData(PivotShowMode.PercentInSetTop)
            Case MySender Is RTBStaticFunctionsPercentInSetBottom
                PivotTable.ShowData(PivotShowMode.PercentInSetBottom)
            Case MySender Is RTBStaticFunctionsMaxLeft
                PivotTable.ShowData(PivotShowMode.MaxLeft)
            Case MySender Is RTBStaticFunctionsMaxRight
                PivotTable.ShowData(PivotShowMode.MaxRight)
            Case MySender Is RTBStaticFunctionsMaxTop
                PivotTable.ShowData(PivotShowMode.MaxTop)
            Case MySender Is RTBStaticFunctionsMaxBottom
                PivotTable.ShowData(PivotShowMode.MaxBottom)
            Case MySender Is RTBStaticFunctionsMinLeft
                PivotTable.ShowData(PivotShowMode.MinLeft)
            Case MySender Is RTBStaticFunctionsMinRight
                PivotTable.ShowData(PivotShowMode.MinRight)
            Case MySender Is RTBStaticFunctionsMinTop
                PivotTable.ShowData(PivotShowMode.MinTop)
            Case MySender Is RTBStaticFunctionsMinBottom
                PivotTable.ShowData(PivotShowMode.MinBottom)
            Case MySender Is RTBStaticFunctionsRankLeft
                PivotTable.ShowData(PivotShowMode.RankLeft)
            Case MySender Is RTBStaticFunctionsRankRight
                PivotTable.ShowData(PivotShowMode.RankRight)
            Case MySender Is RTBStaticFunctionsRankTop
                PivotTable.ShowData(PivotShowMode.RankTop)
            Case MySender Is RTBStaticFunctionsRankBottom
                PivotTable.ShowData(PivotShowMode.RankBottom)
            Case MySender Is RTBStaticFunctionsOccurencesLeft
                PivotTable.ShowData(PivotShowMode.OccurencesLeft)
            Case MySender Is RTBStaticFunctionsOccurencesRight
                PivotTable.ShowData(PivotShowMode.OccurencesRight)
            Case MySender Is RTBStaticFunctionsOccurencesTop
                PivotTable.ShowData(PivotShowMode.OccurencesTop)
            Case MySender Is RTBStaticFunctionsOccurencesBottom
                PivotTable.ShowData(PivotShowMode.OccurencesBottom)
            Case MySender Is RTBStaticFunctionsDifferenceLeft
                PivotTable.ShowData(PivotShowMode.DifferenceLeft)
            Case MySender Is RTBStaticFunctionsDifferenceRight
                PivotTable.ShowData(PivotShowMode.DifferenceRight)
            Case MySender Is RTBStaticFunctionsDifferenceTop
                PivotTable.ShowData(PivotShowMode.DifferenceTop)
            Case MySender Is RTBStaticFunctionsDifferenceBottom
                PivotTable.ShowData(PivotShowMode.DifferenceBottom)
            Case MySender Is RTBStaticFunctionsSTDDevLeft
                PivotTable.ShowData(PivotShowMode.STDDevLeft)
            Case MySender Is RTBStaticFunctionsSTDDevRight
                PivotTable.ShowData(PivotShowMode.STDDevRight)
            Case MySender Is RTBStaticFunctionsSTDDevTop
                PivotTable.ShowData(PivotShowMode.STDDevTop)
            Case MySender Is RTBStaticFunctionsSTDDevBottom
                PivotTable.ShowData(PivotShowMode.STDDevBottom)
            ' The sparkline modes call ShowData like the other static modes, but they also raise
            ' SparklineSet so that placement follows.
            Case MySender Is RTBStaticFunctionsSparklinesLeft
                PivotTable.ShowData(PivotShowMode.SparklinesLeft)
                SparklineSet = True
            Case MySender Is RTBStaticFunctionsSparklinesRight
                PivotTable.ShowData(PivotShowMode.SparklinesRight)
                SparklineSet = True
            Case MySender Is RTBStaticFunctionsSparklinesTop
                PivotTable.ShowData(PivotShowMode.SparklinesTop)
                SparklineSet = True
            Case MySender Is RTBStaticFunctionsSparklinesBottom
                PivotTable.ShowData(PivotShowMode.SparklinesBottom)
                SparklineSet = True
        End Select
        'Place the sparklines
        If SparklineSet Then
            ' The checkbox is enabled when any of the four sparkline radio buttons reports
            ' checked, and disabled otherwise. Its Enabled state is only recalculated here, after
            ' a sparkline control has been clicked.
            CBSparklinesColumn.Enabled = IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesTop) OrElse IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesBottom) OrElse IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesRight) OrElse IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesLeft)
            ' If the box is unchecked, the sparkline mode has already been set by ShowData, but
            ' SetSparkline is not called.
            If CBSparklinesColumn.Checked Then
                ' SparklineApplied starts false on each pass, so the fallback below depends only
                ' on what the current click achieved.
                SparklineApplied = False
                Select Case True
                    ' The position of the clicked control wins, but only if its radio button
                    ' reports checked at this point.
                    Case MySender Is RTBStaticFunctionsSparklinesLeft
                        If IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesLeft) Then
                            SparklineApplied = True
                            SetSparkline(PivotTable, SparklinePosition.Left)
                        End If
                    Case MySender Is RTBStaticFunctionsSparklinesRight
                        If IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesRight) Then
                            SparklineApplied = True
                            SetSparkline(PivotTable, SparklinePosition.Right)
                        End If
                    Case MySender Is RTBStaticFunctionsSparklinesTop
                        If IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesTop) Then
                            SparklineApplied = True
                            SetSparkline(PivotTable, SparklinePosition.Top)
                        End If
                    Case MySender Is RTBStaticFunctionsSparklinesBottom
                        If IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesBottom) Then
                            SparklineApplied = True
                            SetSparkline(PivotTable, SparklinePosition.Bottom)
                        End If
                End Select
                ' Fallback for when the clicked control's button is not checked. The sparkline
                ' goes to the first checked button in the fixed order Left, Right, Top, Bottom.
                ' Example: the Top control is clicked but reports unchecked, while Left and Bottom
                ' report checked, so SetSparkline receives SparklinePosition.Left. If no button is
                ' checked, nothing is placed.
                If Not SparklineApplied Then
                    If IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesLeft) Then
                        SetSparkline(PivotTable, SparklinePosition.Left)
                    ElseIf IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesRight) Then
                        SetSparkline(PivotTable, SparklinePosition.Right)
                    ElseIf IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesTop) Then
                        SetSparkline(PivotTable, SparklinePosition.Top)
                    ElseIf IsRibbonRadioButtonChecked(RTBStaticFunctionsSparklinesBottom) Then
                        SetSparkline(PivotTable, SparklinePosition.Bottom)
                    End If
                End If
            End If
        End If
        'Set the values for dynamic functions
        Select Case True
            ' Dynamic functions are independent toggles. Each click inverts the current property
            ' value, so two clicks on the same control restore the earlier state, and a sum on one
            ' side can be combined with sums or averages on the others. Sums can be triggered by
            ' either an RB or an RTB control, and both flip the same property.
            Case MySender Is RBDynamicFunctionsSumsTop OrElse MySender Is RTBDynamicFunctionsSumsTop
                PivotTable.ShowDynamicSumsTop = Not PivotTable.ShowDynamicSumsTop
            Case MySender Is RBDynamicFunctionsSumsBottom OrElse MySender Is RTBDynamicFunctionsSumsBottom
                PivotTable.ShowDynamicSumsBottom = Not PivotTable.ShowDynamicSumsBottom
            Case MySender Is RBDynamicFunctionsSumsLeft OrElse MySender Is RTBDynamicFunctionsSumsLeft
                PivotTable.ShowDynamicSumsLeft = Not PivotTable.ShowDynamicSumsLeft
            Case MySender Is RBDynamicFunctionsSumsRight OrElse MySender Is RTBDynamicFunctionsSumsRight
                PivotTable.ShowDynamicSumsRight = Not PivotTable.ShowDynamicSumsRight
            ' Averages have only an RTB control for each side. An RB sender that is not listed
            ' here matches no branch and changes nothing.
            Case MySender Is RTBDynamicFunctionsAverageTop
                PivotTable.ShowDynamicAverageTop = Not PivotTable.ShowDynamicAverageTop
            Case MySender Is RTBDynamicFunctionsAverageBottom
                PivotTable.ShowDynamicAverageBottom = Not PivotTable.ShowDynamicAverageBottom
            Case MySender Is RTBDynamicFunctionsAverageLeft
                PivotTable.ShowDynamicAverageLeft = Not PivotTable.ShowDynamicAverageLeft
            Case MySender Is RTBDynamicFunctionsAverageRight
                PivotTable.ShowDynamicAverageRight = Not PivotTable.ShowDynamicAverageRight
        End Select
    End Sub

End Class
