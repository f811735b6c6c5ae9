' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.101.vb.

Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow

    ''' <summary>
    ''' Handles the sparkline buttons of the ribbon.
    ''' </summary>
    ''' <param name="MySender">The ribbon item that was clicked</param>
    ''' <remarks></remarks>
    Private Sub OnSparklineClick(ByVal MySender As Object, ByVal e As System.EventArgs)

        ' mySparklinesI is the active sparkline set, mySparklineInfo is the single sparkline this
        ' click edits, and cC numbers the series buttons as they are added.
        Dim mySparklinesI As Cydalio.Win.OLAP.ISparklineInfo
        Dim mySparklineInfo As Cydalio.Win.OLAP.SparklineInfo
        Dim cC As Integer
        Dim myColorButton As C1.Win.C1Ribbon.RibbonButton
        Dim MyRibbonButton As C1.Win.C1Ribbon.RibbonButton

        ' ResetStyle sets this flag while it loads a style into the ribbon controls, so clicks
        ' raised by those programmatic changes return here without touching any sparkline.
        If mvarStyleFieldChanged Then
            Exit Sub
        End If

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' Every later step reads or writes this set; with no active set the click has nothing to
        ' edit and ends.
        mySparklinesI = ActiveSparklinesItem

        If mySparklinesI Is Nothing Then
            Exit Sub
        End If

        ' Starting from Nothing lets the fallback block below tell whether a button in the first
        ' Select already picked a sparkline.
        mySparklineInfo = Nothing
        cC = 0

        ' Fills the series list with the sparklines of the selected placement
        ' or picks the sparkline of the selected behaviour.
        Select Case True
            ' Each placement button (left, right, top, bottom) rebuilds the series list with the
            ' sparklines of that placement that fit the current layout, then selects the first one
            ' and returns without changing type or colors.
            Case MySender Is RTBSparklineLeft
                RCBSparklineSeries.Items.Clear()
                ' CType requires Sparklines to be a List(Of SparklineInfo) at run time; any other
                ' collection type makes the cast throw.
                For Each mySparkline As SparklineInfo In CType(mySparklinesI.Sparklines, List(Of SparklineInfo))
                    If mySparkline.Position <> SparklinePosition.Left Then Continue For
                    ' With no Display, or no Hierarchies, every sparkline is skipped, the list
                    ' stays empty and control falls through to the fallback block.
                    If Display Is Nothing Then Continue For
                    If Display.Hierarchies Is Nothing Then Continue For
                    ' With measures on the column axis, side sparklines are kept only when they
                    ' belong to "[Measures]" and top or bottom ones only when their hierarchy is
                    ' found in the display; the else branch swaps the two rules for measures on
                    ' rows.
                    If Display.MeasuresAxis = Cydalio.Olap.Data.PivotAxisIndex.Column Then
                        ' Position is already known to be Left here, so only the first arm of this
                        ' Select can match.
                        Select Case mySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If mySparkline.HierarchyName <> "[Measures]" Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If Display.Hierarchies.Find(mySparkline.HierarchyName) Is Nothing Then Continue For
                        End Select
                    Else
                        Select Case mySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If Display.Hierarchies.Find(mySparkline.HierarchyName) Is Nothing Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If mySparkline.HierarchyName <> "[Measures]" Then Continue For
                        End Select
                    End If
                    ' cC counts only sparklines that passed every filter: with entries Left, Top,
                    ' Left in the list, a Left click makes "Series 1" for the first entry and
                    ' "Series 2" for the third.
                    cC = cC + 1
                    Dim myButton As New C1.Win.C1Ribbon.RibbonButton("Series " & cC.ToString)
                    ' The button carries its sparkline in Tag; the fallback below reads it back
                    ' from the selected item, and OnSparklineSelection receives the button as
                    ' sender.
                    myButton.Tag = mySparkline
                    AddHandler myButton.Click, AddressOf OnSparklineSelection
                    RCBSparklineSeries.Items.Add(myButton)
                Next
                ' Selecting index 0 and calling OnSparklineSelection directly loads the first
                ' series into the ribbon at once; Exit Sub keeps the type and color step from
                ' running on a placement click.
                If RCBSparklineSeries.Items.Count > 0 Then
                    RCBSparklineSeries.SelectedIndex = 0
                    OnSparklineSelection(RCBSparklineSeries.SelectedItem, System.EventArgs.Empty)
                    Exit Sub
                End If
            ' Same filtering and list building as the left branch, restricted to sparklines placed
            ' on the right.
            Case MySender Is RTBSparklineRight
                RCBSparklineSeries.Items.Clear()
                For Each mySparkline As SparklineInfo In CType(mySparklinesI.Sparklines, List(Of SparklineInfo))
                    If mySparkline.Position <> SparklinePosition.Right Then Continue For
                    If Display Is Nothing Then Continue For
                    If Display.Hierarchies Is Nothing Then Continue For
                    If Display.MeasuresAxis = Cydalio.Olap.Data.PivotAxisIndex.Column Then
                        Select Case mySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If mySparkline.HierarchyName <> "[Measures]" Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If Display.Hierarchies.Find(mySparkline.HierarchyName) Is Nothing Then Continue For
                        End Select
                    Else
                        Select Case mySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If Display.Hierarchies.Find(mySparkline.HierarchyName) Is Nothing Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If mySparkline.HierarchyName <> "[Measures]" Then Continue For
                        End Select
                    End If
                    cC = cC + 1
                    Dim myButton As New C1.Win.C1Ribbon.RibbonButton("Series " & cC.ToString)
                    myButton.Tag = mySparkline
                    AddHandler myButton.Click, AddressOf OnSparklineSelection
                    RCBSparklineSeries.Items.Add(myButton)
                Next
                If RCBSparklineSeries.Items.Count > 0 Then
                    RCBSparklineSeries.SelectedIndex = 0
                    OnSparklineSelection(RCBSparklineSeries.SelectedItem, System.EventArgs.Empty)
                    Exit Sub
                End If
            ' Same filtering and list building as the left branch, restricted to sparklines placed
            ' on top.
            Case MySender Is RTBSparklineTop
                RCBSparklineSeries.Items.Clear()
                For Each mySparkline As SparklineInfo In CType(mySparklinesI.Sparklines, List(Of SparklineInfo))
                    If mySparkline.Position <> SparklinePosition.Top Then Continue For
                    If Display Is Nothing Then Continue For
                    If Display.Hierarchies Is Nothing Then Continue For
                    If Display.MeasuresAxis = Cydalio.Olap.Data.PivotAxisIndex.Column Then
                        Select Case mySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If mySparkline.HierarchyName <> "[Measures]" Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If Display.Hierarchies.Find(mySparkline.HierarchyName) Is Nothing Then Continue For
                        End Select
                    Else
                        Select Case mySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If Display.Hierarchies.Find(mySparkline.HierarchyName) Is Nothing Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If mySparkline.HierarchyName <> "[Measures]" Then Continue For
                        End Select
                    End If
                    cC = cC + 1
                    Dim myButton As New C1.Win.C1Ribbon.RibbonButton("Series " & cC.ToString)
                    myButton.Tag = mySparkline
                    AddHandler myButton.Click, AddressOf OnSparklineSelection
                    RCBSparklineSeries.Items.Add(myButton)
                Next
                If RCBSparklineSeries.Items.Count > 0 Then
                    RCBSparklineSeries.SelectedIndex = 0
                    OnSparklineSelection(RCBSparklineSeries.SelectedItem, System.EventArgs.Empty)
                    Exit Sub
                End If
            ' Same filtering and list building as the left branch, restricted to sparklines placed
            ' at the bottom.
            Case MySender Is RTBSparklineBottom
                RCBSparklineSeries.Items.Clear()
                For Each mySparkline As SparklineInfo In CType(mySparklinesI.Sparklines, List(Of SparklineInfo))
                    If mySparkline.Position <> SparklinePosition.Bottom Then Continue For
                    If Display Is Nothing Then Continue For
                    If Display.Hierarchies Is Nothing Then Continue For
                    If Display.MeasuresAxis = Cydalio.Olap.Data.PivotAxisIndex.Column Then
                        Select Case mySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If mySparkline.HierarchyName <> "[Measures]" Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If Display.Hierarchies.Find(mySparkline.HierarchyName) Is Nothing Then Continue For
                        End Select
                    Else
                        Select Case mySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If Display.Hierarchies.Find(mySparkline.HierarchyName) Is Nothing Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If mySparkline.HierarchyName <> "[Measures]" Then Continue For
                        End Select
                    End If
                    cC = cC + 1
                    Dim myButton As New C1.Win.C1Ribbon.RibbonButton("Series " & cC.ToString)
                    myButton.Tag = mySparkline
                    AddHandler myButton.Click, AddressOf OnSparklineSelection
                    RCBSparklineSeries.Items.Add(myButton)
                Next
                If RCBSparklineSeries.Items.Count > 0 Then
                    RCBSparklineSeries.SelectedIndex = 0
                    OnSparklineSelection(RCBSparklineSeries.SelectedItem, System.EventArgs.Empty)
                    Exit Sub
                End If
            ' Behaviour and trend buttons pick one fixed sparkline from the set by its key; they
            ' then reach the second Select, where none of its cases changes anything, so the
            ' sparkline is just applied again and refreshed.
            Case MySender Is RTBSparklineRankBehaviour
                mySparklineInfo = CType(mySparklinesI.Item(SparklinePosition.RankBehaviour), SparklineInfo)
            Case MySender Is RTBSparklineRankTrend
                mySparklineInfo = CType(mySparklinesI.Item(SparklinePosition.RankTrend), SparklineInfo)
            Case MySender Is RTBSparklineDataBehaviour
                mySparklineInfo = CType(mySparklinesI.Item(SparklinePosition.DataBehaviour), SparklineInfo)
            Case MySender Is RTBSparklineDataTrend
                mySparklineInfo = CType(mySparklinesI.Item(SparklinePosition.DataTrend), SparklineInfo)
        End Select

        ' No sparkline picked yet: take the selected series or the pressed behaviour.
        If mySparklineInfo Is Nothing Then
            ' For type, show and color buttons the sparkline comes from the series list first; a
            ' missing selection or a selection with an empty Tag ends the click.
            If Display IsNot Nothing Then
                If RCBSparklineSeries.SelectedItem Is Nothing Then
                    Exit Sub
                End If
                If RCBSparklineSeries.SelectedItem.Tag Is Nothing Then
                    Exit Sub
                End If
                ' TryCast leaves mySparklineInfo Nothing when the Tag holds anything other than a
                ' SparklineInfo, which later skips all changes.
                mySparklineInfo = TryCast(RCBSparklineSeries.SelectedItem.Tag, SparklineInfo)
            End If

            ' Running after the series lookup, a pressed behaviour or trend button replaces the
            ' series sparkline; the cases are tested in order, so only the first pressed one
            ' counts, and with none pressed the series choice stays.
            If Me.PivotTable IsNot Nothing Then
                Select Case True
                    Case RTBSparklineRankBehaviour.Pressed
                        mySparklineInfo = CType(mySparklinesI.Item(SparklinePosition.RankBehaviour), SparklineInfo)
                    Case RTBSparklineRankTrend.Pressed
                        mySparklineInfo = CType(mySparklinesI.Item(SparklinePosition.RankTrend), SparklineInfo)
                    Case RTBSparklineDataBehaviour.Pressed
                        mySparklineInfo = CType(mySparklinesI.Item(SparklinePosition.DataBehaviour), SparklineInfo)
                    Case RTBSparklineDataTrend.Pressed
                        mySparklineInfo = CType(mySparklinesI.Item(SparklinePosition.DataTrend), SparklineInfo)
                End Select
            End If
        End If

        ' Without a sparkline nothing is changed, applied or refreshed.
        If mySparklineInfo IsNot Nothing Then

            ' Changes the type, the shown points or the colors of the sparkline.
            Select Case True
                ' Each type button sets one SparklineType; the choice lasts until another type
                ' button is clicked for this sparkline.
                Case MySender Is RTBSparklineTypeLine
                    mySparklineInfo.Type = SparklineType.Line
                Case MySender Is RTBSparklineTypeColumn
                    mySparklineInfo.Type = SparklineType.Column
                Case MySender Is RTBSparklineTypeWinloss
                    mySparklineInfo.Type = SparklineType.Winloss
                Case MySender Is RTBSparklineTypeArea
                    mySparklineInfo.Type = SparklineType.Area
                Case MySender Is RTBSparklineTypeScatter
                    mySparklineInfo.Type = SparklineType.Scatter
                Case MySender Is RTBSparklineTypeTrendLine
                    mySparklineInfo.Type = SparklineType.TrendLine
                Case MySender Is RTBSparklineTypeTrendColumn
                    mySparklineInfo.Type = SparklineType.TrendColumn
                ' The show toggles copy their own Checked state, so the sparkline follows the
                ' button rather than flipping its current value.
                Case MySender Is RTBSparklineShowHigh
                    mySparklineInfo.ShowHigh = RTBSparklineShowHigh.Checked
                Case MySender Is RTBSparklineShowLow
                    mySparklineInfo.ShowLow = RTBSparklineShowLow.Checked
                Case MySender Is RTBSparklineShowNegative
                    mySparklineInfo.ShowNegative = RTBSparklineShowNegative.Checked
                Case MySender Is RTBSparklineShowFirst
                    mySparklineInfo.ShowFirst = RTBSparklineShowFirst.Checked
                Case MySender Is RTBSparklineShowLast
                    mySparklineInfo.ShowLast = RTBSparklineShowLast.Checked
                Case MySender Is RTBSparklineShowMarkers
                    mySparklineInfo.ShowMarkers = RTBSparklineShowMarkers.Checked
                Case MySender Is RTBSparklineShowAxis
                    mySparklineInfo.ShowAxis = RTBSparklineShowAxis.Checked
                ' A click on the color picker writes its color into the element chosen in
                ' RCBSparklineColors; with no element chosen, or a chosen item whose Tag is not a
                ' SparklineColors value, nothing is written.
                Case MySender Is RCBSparklineColor
                    ' Assigns the picked color to the selected color element.
                    myColorButton = CType(RCBSparklineColors.SelectedItem, C1.Win.C1Ribbon.RibbonButton)
                    If myColorButton IsNot Nothing Then
                        If myColorButton.Tag IsNot Nothing Then
                            ' The type test must match SparklineColors exactly, so the CType below
                            ' cannot fail on a Tag of another type, such as a plain integer.
                            If myColorButton.Tag.GetType Is GetType(SparklineColors) Then
                                Select Case CType(myColorButton.Tag, SparklineColors)
                                    Case SparklineColors.Series
                                        mySparklineInfo.SeriesColor = RCBSparklineColor.Color
                                    Case SparklineColors.Negative
                                        mySparklineInfo.NegativeColor = RCBSparklineColor.Color
                                    Case SparklineColors.Markers
                                        mySparklineInfo.MarkersColor = RCBSparklineColor.Color
                                    Case SparklineColors.First
                                        mySparklineInfo.FirstColor = RCBSparklineColor.Color
                                    Case SparklineColors.Last
                                        mySparklineInfo.LastColor = RCBSparklineColor.Color
                                    Case SparklineColors.High
                                        mySparklineInfo.HighColor = RCBSparklineColor.Color
                                    Case SparklineColors.Low
                                        mySparklineInfo.LowColor = RCBSparklineColor.Color
                                    Case SparklineColors.Axis
                                        mySparklineInfo.AxisColor = RCBSparklineColor.Color
                                    Case SparklineColors.Trend
                                        mySparklineInfo.TrendColor = RCBSparklineColor.Color
                                    Case SparklineColors.Rank
                                        mySparklineInfo.RankColor = RCBSparklineColor.Color
                                    Case SparklineColors.Data
                                        mySparklineInfo.DataColor = RCBSparklineColor.Color
                                    Case SparklineColors.Back
                                        mySparklineInfo.BackColor = RCBSparklineColor.Color
                                End Select
                            End If
                        End If
                    End If
                ' Any other ribbon button whose Tag is a SparklineColors value is a color element
                ' button: its click loads that element's current color into the picker, so a later
                ' picker click edits the same element.
                Case Else
                    ' Shows the current color of the selected color element in the color picker.
                    MyRibbonButton = TryCast(MySender, C1.Win.C1Ribbon.RibbonButton)
                    If MyRibbonButton IsNot Nothing Then
                        If MyRibbonButton.Tag IsNot Nothing Then
                            If MyRibbonButton.Tag.GetType Is GetType(SparklineColors) Then
                                Select Case CType(MyRibbonButton.Tag, SparklineColors)
                                    Case SparklineColors.Series
                                        RCBSparklineColor.Color = mySparklineInfo.SeriesColor
                                    Case SparklineColors.Negative
                                        RCBSparklineColor.Color = mySparklineInfo.NegativeColor
                                    Case SparklineColors.Markers
                                        RCBSparklineColor.Color = mySparklineInfo.MarkersColor
                                    Case SparklineColors.First
                                        RCBSparklineColor.Color = mySparklineInfo.FirstColor
                                    Case SparklineColors.Last
                                        RCBSparklineColor.Color = mySparklineInfo.LastColor
                                    Case SparklineColors.High
                                        RCBSparklineColor.Color = mySparklineInfo.HighColor
                                    Case SparklineColors.Low
                                        RCBSparklineColor.Color = mySparklineInfo.LowColor
                                    Case SparklineColors.Axis
                                        RCBSparklineColor.Color = mySparklineInfo.AxisColor
                                    Case SparklineColors.Trend
                                        RCBSparklineColor.Color = mySparklineInfo.TrendColor
                                    Case SparklineColors.Rank
                                        RCBSparklineColor.Color = mySparklineInfo.RankColor
                                    Case SparklineColors.Data
                                        RCBSparklineColor.Color = mySparklineInfo.DataColor
                                    Case SparklineColors.Back
                                        RCBSparklineColor.Color = mySparklineInfo.BackColor
                                End Select
                            End If
                        End If
                    End If
            End Select

            ' Applying before Refresh sends the edited settings to the view first, so the
            ' refreshed set shows the new type, points or colors.
            ApplySparkline(mySparklineInfo)
            mySparklinesI.Refresh()
        End If

    End Sub

End Class
