' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.98.vb.

Imports Cydalio.Common.Utilities
Imports Cydalio.Common
Imports Cydalio.Win.Utility
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.DBServer
Imports Cydalio.Olap.Data
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1SuperTooltip
Imports C1.C1Excel

Partial Public Class PowerWindow

    'Initiates the sparklines menu
    Private Sub SetSparklinesMenu(ByVal MySender As Cydalio.Win.OLAP.ISparklineInfo, ByVal MyPosition As SparklinePosition)

        ' This flag makes OnQuadrantMenuClick return early, so ribbon controls changed here do not
        ' write back into a graph. It is cleared again at the end of the method.
        mvarStyleFieldChanged = True

        ' The wait cursor and progress text are shown only while Refresh repaints the window, then
        ' reset straight away.
        Me.Cursor = Cursors.WaitCursor
        SetPanelProgress("Preparing Sparkline menus...", True)
        Me.Refresh()
        SetPanelProgress(String.Empty, False)
        Me.Cursor = Cursors.Default

        ' Both groups are hidden first. Only the group matching MyPosition is shown below; with no
        ' sender or an unmatched position, both stay hidden.
        RGSparklines.Visible = False
        RGRankTrendSparklines.Visible = False

        ' The series list is emptied but not refilled here, unlike in InitialiseSparklinesMenu.
        RCBSparklineSeries.Items.Clear()

        Select Case True

            ' SelectedTable is checked first, so when a rank trend table is also selected its
            ' toggles are not synced. The position toggles copy the Pressed state of the
            ' static-function buttons.
            Case Me.SelectedTable IsNot Nothing

                'Position Properties
                RTBSparklineLeft.Pressed = RTBStaticFunctionsSparklinesLeft.Pressed
                RTBSparklineRight.Pressed = RTBStaticFunctionsSparklinesRight.Pressed
                RTBSparklineTop.Pressed = RTBStaticFunctionsSparklinesTop.Pressed
                RTBSparklineBottom.Pressed = RTBStaticFunctionsSparklinesBottom.Pressed

            Case Me.SelectedRankTrendTable IsNot Nothing

                'Rank Trend Properties
                RTBSparklineRankBehaviour.Pressed = RTBShowRankTrendRankBehaviour.Checked
                RTBSparklineRankTrend.Pressed = RTBShowRankTrendRankTrend.Checked

                'Data Properties
                RTBSparklineDataBehaviour.Pressed = RTBShowRankTrendDataBehaviour.Checked
                RTBSparklineDataTrend.Pressed = RTBShowRankTrendDataTrend.Checked

        End Select

        Dim mySparkline As SparklineInfo = Nothing

        ' Each of the eight positions reads the sender's info for that position. The four plain
        ' positions show RGSparklines and the four RankTrend positions show RGRankTrendSparklines.
        If MySender IsNot Nothing Then

            'Get SparklineInfo
            Select Case MyPosition

                Case SparklinePosition.Left
                    mySparkline = MySender.ISparklineInfo(SparklinePosition.Left)
                    RGSparklines.Visible = True

                Case SparklinePosition.Right
                    mySparkline = MySender.ISparklineInfo(SparklinePosition.Right)
                    RGSparklines.Visible = True

                Case SparklinePosition.Top
                    mySparkline = MySender.ISparklineInfo(SparklinePosition.Top)
                    RGSparklines.Visible = True

                Case SparklinePosition.Bottom
                    mySparkline = MySender.ISparklineInfo(SparklinePosition.Bottom)
                    RGSparklines.Visible = True

                Case SparklinePosition.RankTrendLeft
                    mySparkline = MySender.ISparklineInfo(SparklinePosition.RankTrendLeft)
                    RGRankTrendSparklines.Visible = True

                Case SparklinePosition.RankTrendRight
                    mySparkline = MySender.ISparklineInfo(SparklinePosition.RankTrendRight)
                    RGRankTrendSparklines.Visible = True

                Case SparklinePosition.RankTrendTop
                    mySparkline = MySender.ISparklineInfo(SparklinePosition.RankTrendTop)
                    RGRankTrendSparklines.Visible = True

                Case SparklinePosition.RankTrendBottom
                    mySparkline = MySender.ISparklineInfo(SparklinePosition.RankTrendBottom)
                    RGRankTrendSparklines.Visible = True

            End Select

        End If

        ' The style menu is filled only when sparkline info was found.
        If mySparkline IsNot Nothing Then
            SetSparklineStyleMenu(mySparkline)
        End If

        mvarStyleFieldChanged = False

    End Sub

    'Initialise menu with all the sparklines
    Private Sub InitialiseSparklinesMenu(ByVal MySender As Cydalio.Win.OLAP.ISparklineInfo, ByVal MyPosition As SparklinePosition)

        ' Uses the same guard as SetSparklinesMenu. The early exit for a Nothing sender also
        ' clears the flag, so later clicks are not blocked.
        mvarStyleFieldChanged = True

        Me.Cursor = Cursors.WaitCursor
        SetPanelProgress("Preparing Sparkline menus...", True)
        Me.Refresh()
        SetPanelProgress(String.Empty, False)
        Me.Cursor = Cursors.Default

        RGSparklines.Visible = False
        RGRankTrendSparklines.Visible = False

        RCBSparklineSeries.Items.Clear()

        If MySender Is Nothing Then
            mvarStyleFieldChanged = False
            Exit Sub
        End If

        ' BaseType gives only the sender's direct base class. A PivotTable instance itself, or a
        ' class two levels down, matches neither Case, so only the clearing above takes effect.
        Select Case True

            'Data
            Case MySender.GetType().BaseType Is GetType(PivotTable)

                'Position Properties
                RTBSparklineLeft.Pressed = RTBStaticFunctionsSparklinesLeft.Pressed
                RTBSparklineRight.Pressed = RTBStaticFunctionsSparklinesRight.Pressed
                RTBSparklineTop.Pressed = RTBStaticFunctionsSparklinesTop.Pressed
                RTBSparklineBottom.Pressed = RTBStaticFunctionsSparklinesBottom.Pressed

                ' RGSparklines is visible only when MyPosition is Left, Right, Top or Bottom.
                RGSparklines.Visible = (MyPosition = SparklinePosition.Left OrElse MyPosition = SparklinePosition.Right OrElse _
                                        MyPosition = SparklinePosition.Top OrElse MyPosition = SparklinePosition.Bottom)

                Dim myCount As Integer = 0

                For Each mySeriesSparkline As SparklineInfo In MySender.Sparklines

                    If mySeriesSparkline.Position <> MyPosition Then Continue For

                    ' This check and the next do not depend on the sparkline. With no selected
                    ' table or no IOlapTable, every series is skipped and the list stays empty.
                    If Me.SelectedTable Is Nothing Then Continue For

                    If Me.SelectedTable.IOlapTable Is Nothing Then Continue For

                    'Don't add the series unless the series is measure and exists in the selected table
                    If Me.SelectedTable.GetMeasureAxis() = PivotAxisIndex.Row Then

                        ' With measures on rows, a Left or Right series whose name contains
                        ' "[Measures]" is skipped, and a Top or Bottom series is kept only if
                        ' GetSeries finds it in the table. With measures on columns the two roles
                        ' swap.
                        Select Case mySeriesSparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If mySeriesSparkline.SeriesName.Contains("[Measures]") Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If GetSeries(Me.SelectedTable.IOlapTable, mySeriesSparkline.SeriesName) Is Nothing Then Continue For
                        End Select

                    Else

                        Select Case mySeriesSparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If GetSeries(Me.SelectedTable.IOlapTable, mySeriesSparkline.SeriesName) Is Nothing Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If mySeriesSparkline.SeriesName.Contains("[Measures]") Then Continue For
                        End Select

                    End If

                    ' Only added series are counted, so captions run without gaps. For example,
                    ' with A kept, B skipped and C kept, the captions are "Series 1" and "Series
                    ' 2".
                    myCount += 1

                    'Add this series to the menu
                    Dim myRibbonButton As New C1.Win.C1Ribbon.RibbonButton("Series " & myCount.ToString)
                    ' The button's Tag holds the SparklineInfo that OnSparklineSelection receives
                    ' as its sender.
                    myRibbonButton.Tag = mySeriesSparkline

                    'Add the click event
                    AddHandler myRibbonButton.Click, AddressOf Me.OnSparklineSelection

                    Me.RCBSparklineSeries.Items.Add(myRibbonButton)

                Next

                If RCBSparklineSeries.Items.Count > 0 Then
                    'Select the first item
                    RCBSparklineSeries.SelectedIndex = 0
                    ' The handler is called directly with the selected item as sender, so the
                    ' style menu shows Series 1 at once.
                    OnSparklineSelection(RCBSparklineSeries.SelectedItem, EventArgs.Empty)
                End If

            ' For a rank trend table, the info is read only for the four RankTrend positions. For
            ' any other position SetSparklineStyleMenu is still called with Nothing, unlike in
            ' SetSparklinesMenu, which skips the call.
            Case MySender.GetType().BaseType Is GetType(RankTrendTable)

                'Rank Trend Properties
                RTBSparklineRankBehaviour.Pressed = RTBShowRankTrendRankBehaviour.Checked
                RTBSparklineRankTrend.Pressed = RTBShowRankTrendRankTrend.Checked

                'Data Properties
                RTBSparklineDataBehaviour.Pressed = RTBShowRankTrendDataBehaviour.Checked
                RTBSparklineDataTrend.Pressed = RTBShowRankTrendDataTrend.Checked

                Dim mySparkline As SparklineInfo = Nothing

                RGRankTrendSparklines.Visible = (MyPosition = SparklinePosition.RankTrendLeft OrElse MyPosition = SparklinePosition.RankTrendRight OrElse _
                                                 MyPosition = SparklinePosition.RankTrendTop OrElse MyPosition = SparklinePosition.RankTrendBottom)

                If RGRankTrendSparklines.Visible Then
                    mySparkline = MySender.ISparklineInfo(MyPosition)
                End If

                SetSparklineStyleMenu(mySparkline)

        End Select

        mvarStyleFieldChanged = False

    End Sub

End Class
