' Both methods prepare the sparkline ribbon controls for one sparkline host and one position. Each
' raises mvarStyleFieldChanged while it edits the controls and lowers it at its end. Each briefly
' shows a wait cursor and a progress message, hides both position groups and clears the series
' combo. SetSparklinesMenu loads the single sparkline at the given position into
' SetSparklineProperties. InitialiseSparklinesMenu, for a pivot-table host, builds one numbered
' series button per matching sparkline and loads the first one through OnSparklineSelection; for a
' rank-trend host it loads the single sparkline at the position.
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Private Sub SetSparklinesMenu(ByVal MySender As Cydalio.Win.OLAP.ISparklineInfo, ByVal MyPosition As Cydalio.Win.OLAP.SparklinePosition)
        Dim MySparkline As SparklineInfo

        ' Stays True while the checked states and properties below are set; it is lowered again
        ' just before the method returns.
        mvarStyleFieldChanged = True
        SetCursor(Cursors.WaitCursor)
        SetPanelProgress("Preparing Sparkline menus...", True)
        ' Repaints the form between turning the progress message on and off, so the message is
        ' drawn before it is cleared.
        Me.Refresh()
        SetPanelProgress(, False)
        SetCursor(Cursors.Default)

        RGSparklinePosition.Visible = False
        RGSparklineRankTrend.Visible = False
        RCBSparklineSeries.Items.Clear()

        ' The first true case wins. If both tables are set, only the pivot buttons are copied; if
        ' neither is set, nothing is copied. The test uses the form's own tables, not MySender.
        Select Case True
            Case Not Me.PivotTable Is Nothing
                RTBSparklineLeft.Checked = RTBStaticFunctionsSparklinesLeft.Checked
                RTBSparklineRight.Checked = RTBStaticFunctionsSparklinesRight.Checked
                RTBSparklineTop.Checked = RTBStaticFunctionsSparklinesTop.Checked
                RTBSparklineBottom.Checked = RTBStaticFunctionsSparklinesBottom.Checked
            Case Not Me.RankTrendTable Is Nothing
                RTBSparklineRankBehaviour.Checked = RTBShowRankTrendRankBehaviour.Checked
                RTBSparklineRankTrend.Checked = RTBShowRankTrendRankTrend.Checked
                RTBSparklineDataBehaviour.Checked = RTBShowRankTrendDataBehaviour.Checked
                RTBSparklineDataTrend.Checked = RTBShowRankTrendDataTrend.Checked
        End Select

        MySparkline = Nothing

        If Not MySender Is Nothing Then
            ' The four edge positions show the position group and the four rank-trend positions
            ' show the rank-trend group. Any other position leaves MySparkline Nothing and both
            ' groups hidden.
            Select Case MyPosition
                Case Cydalio.Win.OLAP.SparklinePosition.Left
                    MySparkline = CType(MySender.Sparkline(Cydalio.Win.OLAP.SparklinePosition.Left), SparklineInfo)
                    RGSparklinePosition.Visible = True
                Case Cydalio.Win.OLAP.SparklinePosition.Right
                    MySparkline = CType(MySender.Sparkline(Cydalio.Win.OLAP.SparklinePosition.Right), SparklineInfo)
                    RGSparklinePosition.Visible = True
                Case Cydalio.Win.OLAP.SparklinePosition.Top
                    MySparkline = CType(MySender.Sparkline(Cydalio.Win.OLAP.SparklinePosition.Top), SparklineInfo)
                    RGSparklinePosition.Visible = True
                Case Cydalio.Win.OLAP.SparklinePosition.Bottom
                    MySparkline = CType(MySender.Sparkline(Cydalio.Win.OLAP.SparklinePosition.Bottom), SparklineInfo)
                    RGSparklinePosition.Visible = True
                Case Cydalio.Win.OLAP.SparklinePosition.RankBehaviour
                    MySparkline = CType(MySender.Sparkline(Cydalio.Win.OLAP.SparklinePosition.RankBehaviour), SparklineInfo)
                    RGSparklineRankTrend.Visible = True
                Case Cydalio.Win.OLAP.SparklinePosition.RankTrend
                    MySparkline = CType(MySender.Sparkline(Cydalio.Win.OLAP.SparklinePosition.RankTrend), SparklineInfo)
                    RGSparklineRankTrend.Visible = True
                Case Cydalio.Win.OLAP.SparklinePosition.DataBehaviour
                    MySparkline = CType(MySender.Sparkline(Cydalio.Win.OLAP.SparklinePosition.DataBehaviour), SparklineInfo)
                    RGSparklineRankTrend.Visible = True
                Case Cydalio.Win.OLAP.SparklinePosition.DataTrend
                    MySparkline = CType(MySender.Sparkline(Cydalio.Win.OLAP.SparklinePosition.DataTrend), SparklineInfo)
                    RGSparklineRankTrend.Visible = True
            End Select
        End If

        ' Properties are applied only when a sparkline was found, unlike the rank-trend path of
        ' InitialiseSparklinesMenu.
        If Not MySparkline Is Nothing Then
            SetSparklineProperties(MySparkline)
        End If

        mvarStyleFieldChanged = False

    End Sub

    Private Sub InitialiseSparklinesMenu(ByVal MySender As Cydalio.Win.OLAP.ISparklineInfo, ByVal MyPosition As Cydalio.Win.OLAP.SparklinePosition)
        Dim MySparkline As SparklineInfo, MyItem As SparklineInfo, MyButton As C1.Win.C1Ribbon.RibbonButton, Index As Integer

        mvarStyleFieldChanged = True
        SetCursor(Cursors.WaitCursor)
        SetPanelProgress("Preparing Sparkline menus...", True)
        Me.Refresh()
        SetPanelProgress(, False)
        SetCursor(Cursors.Default)

        RGSparklinePosition.Visible = False
        RGSparklineRankTrend.Visible = False
        RCBSparklineSeries.Items.Clear()

        ' With no sender, the hidden groups and empty combo are left as they are and the flag is
        ' lowered before leaving.
        If MySender Is Nothing Then
            mvarStyleFieldChanged = False
            Exit Sub
        End If

        Select Case True
            ' Matches on the sender's direct base type. A plain PivotTable or RankTrendTable
            ' instance, or a deeper subclass, matches neither case, and no checked states are
            ' copied.
            Case MySender.GetType.BaseType Is GetType(Cydalio.Win.OLAP.PivotTable)
                RTBSparklineLeft.Checked = RTBStaticFunctionsSparklinesLeft.Checked
                RTBSparklineRight.Checked = RTBStaticFunctionsSparklinesRight.Checked
                RTBSparklineTop.Checked = RTBStaticFunctionsSparklinesTop.Checked
                RTBSparklineBottom.Checked = RTBStaticFunctionsSparklinesBottom.Checked

                RGSparklinePosition.Visible = (MyPosition = Cydalio.Win.OLAP.SparklinePosition.Left OrElse MyPosition = Cydalio.Win.OLAP.SparklinePosition.Right OrElse MyPosition = Cydalio.Win.OLAP.SparklinePosition.Top OrElse MyPosition = Cydalio.Win.OLAP.SparklinePosition.Bottom)

                Index = 0
                ' Sparklines must hold a List(Of SparklineInfo), or the cast throws.
                For Each MyItem In CType(MySender.Sparklines, List(Of SparklineInfo))
                    If MyItem.Position <> MyPosition Then Continue For
                    ' The filters below read the form's PivotTable, not the sender, and skip every
                    ' item while it or its hierarchies are missing.
                    If Me.PivotTable Is Nothing Then Continue For
                    If Me.PivotTable.Hierarchies Is Nothing Then Continue For

                    ' The measure axis decides which edge carries measures. With measures on rows,
                    ' a Left sparkline whose DataSeries is exactly "[Measures]" is skipped, and a
                    ' Top one is kept only if its DataSeries names a hierarchy. On the other axis
                    ' the roles of the two edge pairs swap.
                    If Me.PivotTable.MeasureAxis = Cydalio.Olap.Data.PivotAxisIndex.Rows Then
                        Select Case MyItem.Position
                            Case Cydalio.Win.OLAP.SparklinePosition.Left, Cydalio.Win.OLAP.SparklinePosition.Right
                                If String.Equals(MyItem.DataSeries, "[Measures]") Then Continue For
                            Case Cydalio.Win.OLAP.SparklinePosition.Top, Cydalio.Win.OLAP.SparklinePosition.Bottom
                                If Me.PivotTable.Hierarchies.Find(MyItem.DataSeries) Is Nothing Then Continue For
                        End Select
                    Else
                        Select Case MyItem.Position
                            Case Cydalio.Win.OLAP.SparklinePosition.Left, Cydalio.Win.OLAP.SparklinePosition.Right
                                If Me.PivotTable.Hierarchies.Find(MyItem.DataSeries) Is Nothing Then Continue For
                            Case Cydalio.Win.OLAP.SparklinePosition.Top, Cydalio.Win.OLAP.SparklinePosition.Bottom
                                If String.Equals(MyItem.DataSeries, "[Measures]") Then Continue For
                        End Select
                    End If

                    ' Index counts only kept items, so the numbering has no gaps. For example,
                    ' three Left items with the second one skipped give "Series 1" and "Series 2".
                    Index += 1
                    MyButton = New C1.Win.C1Ribbon.RibbonButton("Series " & Index.ToString)
                    ' The Tag carries the sparkline, which the click handler uses to find its
                    ' item.
                    MyButton.Tag = MyItem
                    AddHandler MyButton.Click, AddressOf OnSparklineSelection
                    RCBSparklineSeries.Items.Add(MyButton)
                Next

                If RCBSparklineSeries.Items.Count > 0 Then
                    RCBSparklineSeries.SelectedIndex = 0
                    ' Calls the handler directly with the first button as sender, so the first
                    ' series' properties are loaded without a user click.
                    OnSparklineSelection(RCBSparklineSeries.SelectedItem, EventArgs.Empty)
                End If

            Case MySender.GetType.BaseType Is GetType(Cydalio.Win.OLAP.RankTrendTable)
                RTBSparklineRankBehaviour.Checked = RTBShowRankTrendRankBehaviour.Checked
                RTBSparklineRankTrend.Checked = RTBShowRankTrendRankTrend.Checked
                RTBSparklineDataBehaviour.Checked = RTBShowRankTrendDataBehaviour.Checked
                RTBSparklineDataTrend.Checked = RTBShowRankTrendDataTrend.Checked

                MySparkline = Nothing
                ' The group is shown only for the four rank-trend positions, and a sparkline is
                ' fetched only in that case.
                RGSparklineRankTrend.Visible = (MyPosition = Cydalio.Win.OLAP.SparklinePosition.RankBehaviour OrElse MyPosition = Cydalio.Win.OLAP.SparklinePosition.RankTrend OrElse MyPosition = Cydalio.Win.OLAP.SparklinePosition.DataBehaviour OrElse MyPosition = Cydalio.Win.OLAP.SparklinePosition.DataTrend)
                If RGSparklineRankTrend.Visible Then
                    MySparkline = CType(MySender.Sparkline(MyPosition), SparklineInfo)
                End If
                ' Called even when MySparkline is still Nothing, which happens for any
                ' non-rank-trend position.
                SetSparklineProperties(MySparkline)
        End Select

        mvarStyleFieldChanged = False

    End Sub

End Class
