' Routes clicks from the ribbon's function buttons to the pivot table that is currently active in
' the window. A single handler, OnInsertFunctionsAs, identifies the button by reference. It then
' either switches the table to a fixed display mode through ChangeExcelView or flips one of the
' table's Show flags. Sparkline buttons also drive SparklineTimer and tell the table which side to
' draw sparklines on, reading the checked state of all four sparkline toggles to decide. The
' handler keeps no state between clicks; every decision comes from the sender, the active pivot
' table and the ribbon toggles' Checked values.
Imports C1.Win.C1Ribbon
Imports Cydalio.Solutions.Excel
Imports Cydalio.Solutions.PowerPoint

Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid

Imports Cydalio.Solutions

Imports C1.C1Excel
Imports C1.Win.C1Input
Imports Cydalio.ReportingServices.UserControls
Imports Cydalio.ReportingServices

Imports Cydalio.Win.SQL
Imports C1.Win.C1InputPanel
Imports C1.C1PowerPoint
Imports C1.C1Preview

Imports Cydalio.Win.Controls.ExecuteReportDocumentWizard
Imports Cydalio.Olap.Data


Imports Cydalio.Win.OLAP.SparklinePosition
Imports Cydalio.Win.OLAP.GraphHoverMode
Imports Cydalio.Win.OLAP.Graph3DHoverMode
Imports Cydalio.Win.OLAP.GraphThemes
Imports Cydalio.Win.OLAP.GraphLegendMode
Imports Cydalio.Win.OLAP.Graph3DView
Imports Cydalio.Win.OLAP.Graph3DThemes
Imports Cydalio.Win.OLAP.Graph3DLegendMode
Imports Cydalio.Win.OLAP.Graph3DChartType
Imports Cydalio.Win.Controls.Editors

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
    Implements Cydalio.Win.OLAP.IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements Cydalio.Common.ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema


    ''' <summary>
    ''' Shared Click handler for the static and dynamic function buttons. It runs two independent
    ''' Select Case True blocks against the same sender. The first handles static modes and
    ''' sparklines, and the second toggles dynamic sums and averages. A static button matches
    ''' nothing in the second block, and a dynamic button reaches the empty Case Else of the first,
    ''' so each click changes one thing, plus the sparkline follow-up for sparkline buttons.
    ''' </summary>
    Private Sub OnInsertFunctionsAs(MySender As Object, ByVal e As System.EventArgs)


        ' Set only by the four sparkline cases; it gates the timer and sparkline-position step, so
        ' choosing any other static mode leaves SparklineTimer untouched.
        Dim bResetTimer As Boolean

        Dim xPivotTable As Cydalio.Win.OLAP.PivotTable

        ' Records whether the clicked sparkline button itself supplied the position, so the
        ' fallback scan below runs only when it did not.
        Dim bSparklineSet As Boolean


        ' Without a sender no button can be identified, so nothing is changed.
        If MySender Is Nothing Then
            Return
        End If

        ' The active object is expected to be a pivot table or Nothing; with no active object the
        ' cast yields Nothing and the handler stops before touching any table or ribbon state.
        xPivotTable = CType(Me.ActiveExcelProperties, Cydalio.Win.OLAP.PivotTable)

        If xPivotTable Is Nothing Then
            Return
        End If

        bResetTimer = False

                        ' Select Case True runs the first Case whose expression is True, and Is
                        ' compares object references, so only the exact ribbon control instance
                        ' matches and each mode below is selected by exactly one button.
                        Select Case True

'Sums
                            Case MySender Is RTBStaticFunctionsSumsTop
                                    ' ChangeExcelView receives the table and the mode; the sums,
                                    ' average, rank, occurrences, difference, percentage, min, max
                                    ' and standard-deviation groups below all follow this one-call
                                    ' pattern with no further work in this handler.
                                    ChangeExcelView(xPivotTable, [PivotShowMode].SumsTop)

                            Case MySender Is RTBStaticFunctionsSumsBottom
                                    ChangeExcelView(xPivotTable, [PivotShowMode].SumsBottom)

                            Case MySender Is RTBStaticFunctionsSumsLeft
                                    ' The left sums button selects the plain Sums mode rather than
                                    ' a Left-suffixed value, unlike the other three positions of
                                    ' this group.
                                    ChangeExcelView(xPivotTable, [PivotShowMode].Sums)

                            Case MySender Is RTBStaticFunctionsSumsRight
                                    ChangeExcelView(xPivotTable, [PivotShowMode].SumsRight)



'Average
                            Case MySender Is RTBStaticFunctionsAverageTop
                                    ChangeExcelView(xPivotTable, [PivotShowMode].AverageTop)

                            Case MySender Is RTBStaticFunctionsAverageBottom
                                    ChangeExcelView(xPivotTable, [PivotShowMode].AverageBottom)

                            Case MySender Is RTBStaticFunctionsAverageLeft
                                    ChangeExcelView(xPivotTable, [PivotShowMode].AverageLeft)

                            Case MySender Is RTBStaticFunctionsAverageRight
                                    ChangeExcelView(xPivotTable, [PivotShowMode].AverageRight)


'Rank
                        Case MySender Is RTBStaticFunctionsRankLeft
                            ChangeExcelView(xPivotTable, [PivotShowMode].RankLeft)
                        Case MySender Is RTBStaticFunctionsRankRight
                            ChangeExcelView(xPivotTable, [PivotShowMode].RankRight)
                        Case MySender Is RTBStaticFunctionsRankTop
                            ChangeExcelView(xPivotTable, [PivotShowMode].RankTop)
                        Case MySender Is RTBStaticFunctionsRankBottom
                            ChangeExcelView(xPivotTable, [PivotShowMode].RankBottom)


'Occurences
                        Case MySender Is RTBStaticFunctionsOccurencesLeft
                            ChangeExcelView(xPivotTable, [PivotShowMode].OccurencesLeft)
                        Case MySender Is RTBStaticFunctionsOccurencesRight
                            ChangeExcelView(xPivotTable, [PivotShowMode].OccurencesRight)
                        Case MySender Is RTBStaticFunctionsOccurencesTop
                            ChangeExcelView(xPivotTable, [PivotShowMode].OccurencesTop)
                        Case MySender Is RTBStaticFunctionsOccurencesBottom
                            ChangeExcelView(xPivotTable, [PivotShowMode].OccurencesBottom)


'Difference
                        Case MySender Is RTBStaticFunctionsDifferenceLeft
                             ChangeExcelView(xPivotTable, [PivotShowMode].DifferenceLeft)
                        Case MySender Is RTBStaticFunctionsDifferenceRight
                             ChangeExcelView(xPivotTable, [PivotShowMode].DifferenceRight)
                        Case MySender Is RTBStaticFunctionsDifferenceTop
                             ChangeExcelView(xPivotTable, [PivotShowMode].DifferenceTop)
                        Case MySender Is RTBStaticFunctionsDifferenceBottom
                             ChangeExcelView(xPivotTable, [PivotShowMode].DifferenceBottom)


 '****Percentages of Parent/Total****
                        Case MySender Is RTBStaticFunctionsPercentInSeriesLeft
                            ' Two percentage families, in series and in set, each offer the same
                            ' four positions and map one-to-one onto their PivotShowMode values.
                            ChangeExcelView(xPivotTable, [PivotShowMode].PercentInSeriesLeft)
                        Case MySender Is RTBStaticFunctionsPercentInSeriesRight
                            ChangeExcelView(xPivotTable, [PivotShowMode].PercentInSeriesRight)
                        Case MySender Is RTBStaticFunctionsPercentInSeriesTop
                            ChangeExcelView(xPivotTable, [PivotShowMode].PercentInSeriesTop)
                        Case MySender Is RTBStaticFunctionsPercentInSeriesBottom
                            ChangeExcelView(xPivotTable, [PivotShowMode].PercentInSeriesBottom)

                        Case MySender Is RTBStaticFunctionsPercentInSetLeft
                            ChangeExcelView(xPivotTable, [PivotShowMode].PercentInSetLeft)
                        Case MySender Is RTBStaticFunctionsPercentInSetRight
                            ChangeExcelView(xPivotTable, [PivotShowMode].PercentInSetRight)
                        Case MySender Is RTBStaticFunctionsPercentInSetTop
                            ChangeExcelView(xPivotTable, [PivotShowMode].PercentInSetTop)
                        Case MySender Is RTBStaticFunctionsPercentInSetBottom
                            ChangeExcelView(xPivotTable, [PivotShowMode].PercentInSetBottom)

'Min
                        Case MySender Is RTBStaticFunctionsMinLeft
                             ChangeExcelView(xPivotTable, [PivotShowMode].MinLeft)
                        Case MySender Is RTBStaticFunctionsMinRight
                             ChangeExcelView(xPivotTable, [PivotShowMode].MinRight)
                        Case MySender Is RTBStaticFunctionsMinTop
                             ChangeExcelView(xPivotTable, [PivotShowMode].MinTop)
                        Case MySender Is RTBStaticFunctionsMinBottom
                             ChangeExcelView(xPivotTable, [PivotShowMode].MinBottom)

'Max
                        Case MySender Is RTBStaticFunctionsMaxLeft
                             ChangeExcelView(xPivotTable, [PivotShowMode].MaxLeft)
                        Case MySender Is RTBStaticFunctionsMaxRight
                             ChangeExcelView(xPivotTable, [PivotShowMode].MaxRight)
                        Case MySender Is RTBStaticFunctionsMaxTop
                             ChangeExcelView(xPivotTable, [PivotShowMode].MaxTop)
                        Case MySender Is RTBStaticFunctionsMaxBottom
                             ChangeExcelView(xPivotTable, [PivotShowMode].MaxBottom)


'STDDev
                        Case MySender Is RTBStaticFunctionsSTDDevLeft
                             ChangeExcelView(xPivotTable, [PivotShowMode].STDDEVLeft)
                        Case MySender Is RTBStaticFunctionsSTDDevRight
                             ChangeExcelView(xPivotTable, [PivotShowMode].STDDEVRight)
                        Case MySender Is RTBStaticFunctionsSTDDevTop
                             ChangeExcelView(xPivotTable, [PivotShowMode].STDDEVTop)
                        Case MySender Is RTBStaticFunctionsSTDDevBottom
                             ChangeExcelView(xPivotTable, [PivotShowMode].STDDEVBottom)

'Sparklines

                        Case MySender Is RTBStaticFunctionsSparklinesLeft
                             ' Each sparkline case first applies the view mode and then requests
                             ' the timer and position step below, which reads the toggles only
                             ' after ChangeExcelView has run.
                             ChangeExcelView(xPivotTable, [PivotShowMode].SparklinesLeft)
                             bResetTimer = True

                        Case MySender Is RTBStaticFunctionsSparklinesRight
                             ChangeExcelView(xPivotTable, [PivotShowMode].SparklinesRight)
                             bResetTimer = True

                        Case MySender Is RTBStaticFunctionsSparklinesTop
                             ChangeExcelView(xPivotTable, [PivotShowMode].SparklinesTop)
                             bResetTimer = True

                        Case MySender Is RTBStaticFunctionsSparklinesBottom
                             ChangeExcelView(xPivotTable, [PivotShowMode].SparklinesBottom)
                             bResetTimer = True


                        ' Senders that are not static buttons, including every dynamic button,
                        ' land here and leave bResetTimer False.
                        Case Else

        End Select


        If bResetTimer Then
            ' The timer runs while at least one of the four sparkline toggles is checked,
            ' whichever one was clicked; unchecking the last one disables it and skips the
            ' positioning step entirely.
            Me.SparklineTimer.Enabled = Me.RTBStaticFunctionsSparklinesTop.Checked OrElse Me.RTBStaticFunctionsSparklinesBottom.Checked OrElse Me.RTBStaticFunctionsSparklinesRight.Checked OrElse Me.RTBStaticFunctionsSparklinesLeft.Checked

            If Me.SparklineTimer.Enabled Then
                bSparklineSet = False

                ' The clicked button wins when it is checked, so turning on Right while Left is
                ' already checked sends Right to SetSparkline.
                Select Case True
                    Case MySender Is RTBStaticFunctionsSparklinesLeft
                        If Me.RTBStaticFunctionsSparklinesLeft.Checked Then
                            bSparklineSet = True
                            xPivotTable.SetSparkline(Cydalio.Win.OLAP.SparklinePosition.Left)
                        End If

                    Case MySender Is RTBStaticFunctionsSparklinesRight
                        If Me.RTBStaticFunctionsSparklinesRight.Checked Then
                            bSparklineSet = True
                            xPivotTable.SetSparkline(Cydalio.Win.OLAP.SparklinePosition.Right)
                        End If

                    Case MySender Is RTBStaticFunctionsSparklinesTop
                        If Me.RTBStaticFunctionsSparklinesTop.Checked Then
                            bSparklineSet = True
                            xPivotTable.SetSparkline(Cydalio.Win.OLAP.SparklinePosition.Top)
                        End If

                    Case MySender Is RTBStaticFunctionsSparklinesBottom
                        If Me.RTBStaticFunctionsSparklinesBottom.Checked Then
                            bSparklineSet = True
                            xPivotTable.SetSparkline(Cydalio.Win.OLAP.SparklinePosition.Bottom)
                        End If

                    ' Only sparkline senders set bResetTimer, so any sender reaching this point
                    ' matched one of the four cases above.
                    Case Else

                End Select

                ' Reached when the clicked toggle was just unchecked but others remain; the first
                ' checked toggle in the order Left, Right, Top, Bottom is used. Example:
                ' unchecking Top while Bottom and Left stay checked calls SetSparkline with Left.
                If Not bSparklineSet Then
                    If Me.RTBStaticFunctionsSparklinesLeft.Checked Then
                        xPivotTable.SetSparkline(Cydalio.Win.OLAP.SparklinePosition.Left)
                    ElseIf Me.RTBStaticFunctionsSparklinesRight.Checked Then
                        xPivotTable.SetSparkline(Cydalio.Win.OLAP.SparklinePosition.Right)
                    ElseIf Me.RTBStaticFunctionsSparklinesTop.Checked Then
                        xPivotTable.SetSparkline(Cydalio.Win.OLAP.SparklinePosition.Top)
                    ElseIf Me.RTBStaticFunctionsSparklinesBottom.Checked Then
                        xPivotTable.SetSparkline(Cydalio.Win.OLAP.SparklinePosition.Bottom)
                    End If
                End If
            End If
        End If


        ' Dynamic functions are toggled on the pivot table itself rather than through a view mode,
        ' so each click inverts the current flag and two clicks restore it.
        Select Case True
            ' Sums can be toggled from either an RB or an RTB control, listed together so both
            ' reach the same flag; averages have only an RTB control each.
            Case MySender Is RBDynamicFunctionsSumsTop, MySender Is RTBDynamicFunctionsSumsTop
                xPivotTable.ShowSumsTop = Not xPivotTable.ShowSumsTop

            Case MySender Is RBDynamicFunctionsSumsBottom, MySender Is RTBDynamicFunctionsSumsBottom
                xPivotTable.ShowSumsBottom = Not xPivotTable.ShowSumsBottom

            Case MySender Is RBDynamicFunctionsSumsLeft, MySender Is RTBDynamicFunctionsSumsLeft
                xPivotTable.ShowSumsLeft = Not xPivotTable.ShowSumsLeft

            Case MySender Is RBDynamicFunctionsSumsRight, MySender Is RTBDynamicFunctionsSumsRight
                xPivotTable.ShowSumsRight = Not xPivotTable.ShowSumsRight

            ' Each average position has its own flag, toggled independently of the sums flags and
            ' of the other positions; a sender matching no case here leaves every Show flag
            ' unchanged.
            Case MySender Is RTBDynamicFunctionsAverageTop
                xPivotTable.ShowAverageTop = Not xPivotTable.ShowAverageTop

            Case MySender Is RTBDynamicFunctionsAverageBottom
                xPivotTable.ShowAverageBottom = Not xPivotTable.ShowAverageBottom

            Case MySender Is RTBDynamicFunctionsAverageLeft
                xPivotTable.ShowAverageLeft = Not xPivotTable.ShowAverageLeft

            Case MySender Is RTBDynamicFunctionsAverageRight
                xPivotTable.ShowAverageRight = Not xPivotTable.ShowAverageRight

        End Select

    End Sub

End Class
