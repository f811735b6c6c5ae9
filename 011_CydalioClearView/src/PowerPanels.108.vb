' Handles every sparkline ribbon control on the form by routing the click to a sparkline of the
' object selected on the canvas. Position buttons (left, right, top, bottom) rebuild the series
' combo with one "Series n" button per matching sparkline, select the first and hand it to
' OnSparklineSelection. Rank and data buttons fetch one sparkline directly. Type, marker and color
' controls act on the sparkline resolved from the series combo or the pressed rank/data toggle.
' Each change is then pushed through ApplySparklineInfo and RefreshSparklines.
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls

Partial Public Class PowerPanels
    Inherits C1RibbonForm

#Region "Sparkline Events"

    ''' <summary>
    ''' Shared Click handler for all sparkline controls, so the branch taken depends only on which
    ''' control MySender is. The handler does nothing while mvarStyleFieldChanged is True, when
    ''' there is no sender, or when no object is selected.
    ''' </summary>
    Private Sub OnSparklineClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' While mvarStyleFieldChanged is True the handler returns before reading or writing any
        ' sparkline, so control changes made under that flag never reach the selected object.
        If mvarStyleFieldChanged Then Return
        If MySender Is Nothing Then Return

        ' CType throws if the canvas selection is not an ISparklineInfo, so the Nothing check
        ' below only catches an empty selection.
        Dim SelectedObject As ISparklineInfo = CType(CanvasSelectedObject, ISparklineInfo)

        If SelectedObject Is Nothing Then Return

        ' Stays Nothing for position, type, marker and color senders, and is resolved from the
        ' combo or the toggles further down.
        Dim SelectedSparkline As SparklineInfo = Nothing
        ' Counts only sparklines that pass every filter, so series labels have no gaps: with three
        ' left sparklines where the second is filtered out, the buttons read "Series 1" and
        ' "Series 2".
        Dim intI As Integer = 0
        Dim MyColorButton As RibbonButton
        Dim MyButton As RibbonButton

        'Position of the sparklines
        Select Case True
            ' Select Case True runs the first branch whose condition holds, so each sender is
            ' matched against the buttons in this order.
            Case MySender Is RTBSparklineLeft
                ' The combo is emptied before the rebuild so buttons from a previously chosen
                ' position do not remain.
                RCBSparklineSeries.Items.Clear()

                ' Sparklines must actually be a List(Of SparklineInfo); any other collection type
                ' makes this CType throw.
                For Each MySparkline As SparklineInfo In CType(SelectedObject.Sparklines, List(Of SparklineInfo))
                    If Not MySparkline.Position = SparklinePosition.Left Then Continue For
                    ' Without a pivot table or layout every sparkline is skipped, the combo stays
                    ' empty, and control falls through to the resolution block below.
                    If Me.PivotTable Is Nothing Then Continue For
                    If Me.PivotTable.Layout Is Nothing Then Continue For

                    ' The filter depends on the measure axis. With measures on rows, left/right
                    ' sparklines whose UniqueName starts with "[Measures]" are dropped, and
                    ' top/bottom sparklines are kept only if the layout finds their member. With
                    ' measures on columns the two rules swap. Here Position is already Left, so
                    ' only the first inner case can apply: on rows, a left "[Measures].[Sales]"
                    ' sparkline is dropped.
                    If Me.PivotTable.MeasureAxis = PivotAxisIndex.Rows Then
                        Select Case MySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If MySparkline.UniqueName.StartsWith("[Measures]") Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If Me.PivotTable.Layout.FindMember(MySparkline.UniqueName) Is Nothing Then Continue For
                        End Select
                    Else
                        Select Case MySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If Me.PivotTable.Layout.FindMember(MySparkline.UniqueName) Is Nothing Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If MySparkline.UniqueName.StartsWith("[Measures]") Then Continue For
                        End Select
                    End If

                    intI += 1
                    ' The label only numbers the button; the sparkline it stands for travels in
                    ' Tag and is read back when the series is chosen.
                    Dim SeriesButton As New RibbonButton("Series " & intI.ToString())
                    SeriesButton.Tag = MySparkline
                    ' Each rebuilt button is wired to OnSparklineSelection, so picking it from the
                    ' combo later selects its sparkline.
                    AddHandler SeriesButton.Click, AddressOf OnSparklineSelection
                    RCBSparklineSeries.Items.Add(SeriesButton)
                Next

                ' When at least one series exists, the first is selected and passed to
                ' OnSparklineSelection as the sender. The Return skips the apply step at the end,
                ' so a position click changes no sparkline by itself.
                If RCBSparklineSeries.Items.Count > 0 Then
                    RCBSparklineSeries.SelectedIndex = 0
                    OnSparklineSelection(RCBSparklineSeries.SelectedItem, EventArgs.Empty)
                    Return
                End If

            ' Same rebuild as the left branch, limited to Right sparklines; only the left/right
            ' inner cases can match.
            Case MySender Is RTBSparklineRight
                RCBSparklineSeries.Items.Clear()

                For Each MySparkline As SparklineInfo In CType(SelectedObject.Sparklines, List(Of SparklineInfo))
                    If Not MySparkline.Position = SparklinePosition.Right Then Continue For
                    If Me.PivotTable Is Nothing Then Continue For
                    If Me.PivotTable.Layout Is Nothing Then Continue For

                    If Me.PivotTable.MeasureAxis = PivotAxisIndex.Rows Then
                        Select Case MySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If MySparkline.UniqueName.StartsWith("[Measures]") Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If Me.PivotTable.Layout.FindMember(MySparkline.UniqueName) Is Nothing Then Continue For
                        End Select
                    Else
                        Select Case MySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If Me.PivotTable.Layout.FindMember(MySparkline.UniqueName) Is Nothing Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If MySparkline.UniqueName.StartsWith("[Measures]") Then Continue For
                        End Select
                    End If

                    intI += 1
                    Dim SeriesButton As New RibbonButton("Series " & intI.ToString())
                    SeriesButton.Tag = MySparkline
                    AddHandler SeriesButton.Click, AddressOf OnSparklineSelection
                    RCBSparklineSeries.Items.Add(SeriesButton)
                Next

                If RCBSparklineSeries.Items.Count > 0 Then
                    RCBSparklineSeries.SelectedIndex = 0
                    OnSparklineSelection(RCBSparklineSeries.SelectedItem, EventArgs.Empty)
                    Return
                End If

            ' Same rebuild for Top sparklines. Here the top/bottom inner cases apply: with
            ' measures on rows the member must be found in the layout, otherwise "[Measures]"
            ' names are dropped.
            Case MySender Is RTBSparklineTop
                RCBSparklineSeries.Items.Clear()

                For Each MySparkline As SparklineInfo In CType(SelectedObject.Sparklines, List(Of SparklineInfo))
                    If Not MySparkline.Position = SparklinePosition.Top Then Continue For
                    If Me.PivotTable Is Nothing Then Continue For
                    If Me.PivotTable.Layout Is Nothing Then Continue For

                    If Me.PivotTable.MeasureAxis = PivotAxisIndex.Rows Then
                        Select Case MySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If MySparkline.UniqueName.StartsWith("[Measures]") Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If Me.PivotTable.Layout.FindMember(MySparkline.UniqueName) Is Nothing Then Continue For
                        End Select
                    Else
                        Select Case MySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If Me.PivotTable.Layout.FindMember(MySparkline.UniqueName) Is Nothing Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If MySparkline.UniqueName.StartsWith("[Measures]") Then Continue For
                        End Select
                    End If

                    intI += 1
                    Dim SeriesButton As New RibbonButton("Series " & intI.ToString())
                    SeriesButton.Tag = MySparkline
                    AddHandler SeriesButton.Click, AddressOf OnSparklineSelection
                    RCBSparklineSeries.Items.Add(SeriesButton)
                Next

                If RCBSparklineSeries.Items.Count > 0 Then
                    RCBSparklineSeries.SelectedIndex = 0
                    OnSparklineSelection(RCBSparklineSeries.SelectedItem, EventArgs.Empty)
                    Return
                End If

            ' Same rebuild for Bottom sparklines, with the same top/bottom filter rules as the Top
            ' branch.
            Case MySender Is RTBSparklineBottom
                RCBSparklineSeries.Items.Clear()

                For Each MySparkline As SparklineInfo In CType(SelectedObject.Sparklines, List(Of SparklineInfo))
                    If Not MySparkline.Position = SparklinePosition.Bottom Then Continue For
                    If Me.PivotTable Is Nothing Then Continue For
                    If Me.PivotTable.Layout Is Nothing Then Continue For

                    If Me.PivotTable.MeasureAxis = PivotAxisIndex.Rows Then
                        Select Case MySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If MySparkline.UniqueName.StartsWith("[Measures]") Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If Me.PivotTable.Layout.FindMember(MySparkline.UniqueName) Is Nothing Then Continue For
                        End Select
                    Else
                        Select Case MySparkline.Position
                            Case SparklinePosition.Left, SparklinePosition.Right
                                If Me.PivotTable.Layout.FindMember(MySparkline.UniqueName) Is Nothing Then Continue For
                            Case SparklinePosition.Top, SparklinePosition.Bottom
                                If MySparkline.UniqueName.StartsWith("[Measures]") Then Continue For
                        End Select
                    End If

                    intI += 1
                    Dim SeriesButton As New RibbonButton("Series " & intI.ToString())
                    SeriesButton.Tag = MySparkline
                    AddHandler SeriesButton.Click, AddressOf OnSparklineSelection
                    RCBSparklineSeries.Items.Add(SeriesButton)
                Next

                If RCBSparklineSeries.Items.Count > 0 Then
                    RCBSparklineSeries.SelectedIndex = 0
                    OnSparklineSelection(RCBSparklineSeries.SelectedItem, EventArgs.Empty)
                    Return
                End If

            Case MySender Is RTBSparklineRankBehaviour
                ' The rank and data buttons bypass the series combo and take the single sparkline
                ' stored for that slot; execution continues to the apply step.
                SelectedSparkline = CType(SelectedObject.GetSparkline(SparklinePosition.RankBehaviour), SparklineInfo)

            Case MySender Is RTBSparklineRankTrend
                SelectedSparkline = CType(SelectedObject.GetSparkline(SparklinePosition.RankTrend), SparklineInfo)

            Case MySender Is RTBSparklineDataBehaviour
                SelectedSparkline = CType(SelectedObject.GetSparkline(SparklinePosition.DataBehaviour), SparklineInfo)

            Case MySender Is RTBSparklineDataTrend
                SelectedSparkline = CType(SelectedObject.GetSparkline(SparklinePosition.DataTrend), SparklineInfo)
        End Select

        'Get Sparkline Selected Object
        If SelectedSparkline Is Nothing Then
            ' With a pivot table, the target is the sparkline stored in the currently selected
            ' series button's Tag. TryCast yields Nothing for any other tag type, which later
            ' skips the apply step.
            If Not Me.PivotTable Is Nothing Then
                ' An empty combo, for example after a position rebuild found no matches, ends the
                ' handler with no change.
                If RCBSparklineSeries.SelectedItem Is Nothing Then Return
                If RCBSparklineSeries.SelectedItem.Tag Is Nothing Then Return

                SelectedSparkline = TryCast(RCBSparklineSeries.SelectedItem.Tag, SparklineInfo)
            End If

            ' When a rank trend table exists, a pressed rank/data toggle overrides any sparkline
            ' taken from the combo above. If several toggles are pressed, the first in case order
            ' wins. If none is pressed, the earlier value is kept.
            If Not Me.RankTrendTable Is Nothing Then
                Select Case True
                    Case RTBSparklineRankBehaviour.Pressed
                        SelectedSparkline = CType(SelectedObject.GetSparkline(SparklinePosition.RankBehaviour), SparklineInfo)
                    Case RTBSparklineRankTrend.Pressed
                        SelectedSparkline = CType(SelectedObject.GetSparkline(SparklinePosition.RankTrend), SparklineInfo)
                    Case RTBSparklineDataBehaviour.Pressed
                        SelectedSparkline = CType(SelectedObject.GetSparkline(SparklinePosition.DataBehaviour), SparklineInfo)
                    Case RTBSparklineDataTrend.Pressed
                        SelectedSparkline = CType(SelectedObject.GetSparkline(SparklinePosition.DataTrend), SparklineInfo)
                End Select
            End If
        End If

        If Not SelectedSparkline Is Nothing Then
            ' Only one of the following branches runs per click. Type buttons replace the chart
            ' type, and marker toggles copy their Pressed state.
            Select Case True
                'Type Of Sparklines
                Case MySender Is RTBSparklineTypeLine
                    SelectedSparkline.Type = SparklineType.Line
                Case MySender Is RTBSparklineTypeColumn
                    SelectedSparkline.Type = SparklineType.Column
                Case MySender Is RTBSparklineTypeWinloss
                    SelectedSparkline.Type = SparklineType.WinLoss
                Case MySender Is RTBSparklineTypeArea
                    SelectedSparkline.Type = SparklineType.Area
                Case MySender Is RTBSparklineTypeScatter
                    SelectedSparkline.Type = SparklineType.ScatterMarkers
                Case MySender Is RTBSparklineTypeTrendLine
                    SelectedSparkline.Type = SparklineType.TrendLine
                Case MySender Is RTBSparklineTypeTrendColumn
                    SelectedSparkline.Type = SparklineType.TrendColumn

                'Marker Options
                Case MySender Is RTBSparklineShowHigh
                    ' Pressed is read during the Click event, so the stored flag follows whatever
                    ' state the toggle reports at that moment.
                    SelectedSparkline.ShowHigh = RTBSparklineShowHigh.Pressed
                Case MySender Is RTBSparklineShowLow
                    SelectedSparkline.ShowLow = RTBSparklineShowLow.Pressed
                Case MySender Is RTBSparklineShowNegative
                    SelectedSparkline.ShowNegative = RTBSparklineShowNegative.Pressed
                Case MySender Is RTBSparklineShowFirst
                    SelectedSparkline.ShowFirst = RTBSparklineShowFirst.Pressed
                Case MySender Is RTBSparklineShowLast
                    SelectedSparkline.ShowLast = RTBSparklineShowLast.Pressed
                Case MySender Is RTBSparklineShowMarkers
                    SelectedSparkline.ShowMarkers = RTBSparklineShowMarkers.Pressed
                Case MySender Is RTBSparklineShowAxis
                    SelectedSparkline.ShowAxis = RTBSparklineShowAxis.Pressed

                'Store the picked color into the selected color part
                Case MySender Is RCBSparklineColor
                    ' RCBSparklineColor is the color picker, while the selected item of
                    ' RCBSparklineColors names which color part receives the picked color through
                    ' its Tag.
                    MyColorButton = CType(RCBSparklineColors.SelectedItem, RibbonButton)

                    ' The exact-type check accepts only a boxed SparklineColors value; a plain
                    ' Integer tag, or a missing one, leaves every color unchanged.
                    If Not MyColorButton Is Nothing AndAlso Not MyColorButton.Tag Is Nothing AndAlso MyColorButton.Tag.GetType Is GetType(SparklineColors) Then
                        ' CInt turns the enum tag into its numeric value so it can be matched
                        ' against each SparklineColors member, giving one color property per part.
                        Select Case CInt(MyColorButton.Tag)
                            Case SparklineColors.Series
                                SelectedSparkline.SeriesColor = RCBSparklineColor.Color
                            Case SparklineColors.Negative
                                SelectedSparkline.NegativeColor = RCBSparklineColor.Color
                            Case SparklineColors.Markers
                                SelectedSparkline.MarkersColor = RCBSparklineColor.Color
                            Case SparklineColors.High
                                SelectedSparkline.HighColor = RCBSparklineColor.Color
                            Case SparklineColors.Low
                                SelectedSparkline.LowColor = RCBSparklineColor.Color
                            Case SparklineColors.First
                                SelectedSparkline.FirstColor = RCBSparklineColor.Color
                            Case SparklineColors.Last
                                SelectedSparkline.LastColor = RCBSparklineColor.Color
                            Case SparklineColors.Axis
                                SelectedSparkline.AxisColor = RCBSparklineColor.Color
                            Case SparklineColors.TrendUp
                                SelectedSparkline.TrendUpColor = RCBSparklineColor.Color
                            Case SparklineColors.TrendDown
                                SelectedSparkline.TrendDownColor = RCBSparklineColor.Color
                            Case SparklineColors.Unchanged
                                SelectedSparkline.UnchangedColor = RCBSparklineColor.Color
                            Case SparklineColors.Trend
                                SelectedSparkline.TrendColor = RCBSparklineColor.Color
                        End Select
                    End If

                'Show the color of the selected color part
                Case Else
                    ' Any other sender that is a RibbonButton tagged with a SparklineColors value
                    ' loads that part's current color into the picker, the reverse of the branch
                    ' above. Series buttons passed in from OnSparklineSelection carry a
                    ' SparklineInfo tag instead, so they fail the check and only reach the apply
                    ' step.
                    MyButton = TryCast(MySender, RibbonButton)

                    If Not MyButton Is Nothing AndAlso Not MyButton.Tag Is Nothing AndAlso MyButton.Tag.GetType Is GetType(SparklineColors) Then
                        Select Case CInt(MyButton.Tag)
                            Case SparklineColors.Last
                                RCBSparklineColor.Color = SelectedSparkline.LastColor
                            Case SparklineColors.Trend
                                RCBSparklineColor.Color = SelectedSparkline.TrendColor
                            Case SparklineColors.First
                                RCBSparklineColor.Color = SelectedSparkline.FirstColor
                            Case SparklineColors.TrendUp
                                RCBSparklineColor.Color = SelectedSparkline.TrendUpColor
                            Case SparklineColors.Axis
                                RCBSparklineColor.Color = SelectedSparkline.AxisColor
                            Case SparklineColors.Low
                                RCBSparklineColor.Color = SelectedSparkline.LowColor
                            Case SparklineColors.TrendDown
                                RCBSparklineColor.Color = SelectedSparkline.TrendDownColor
                            Case SparklineColors.Unchanged
                                RCBSparklineColor.Color = SelectedSparkline.UnchangedColor
                            Case SparklineColors.High
                                RCBSparklineColor.Color = SelectedSparkline.HighColor
                            Case SparklineColors.Markers
                                RCBSparklineColor.Color = SelectedSparkline.MarkersColor
                            Case SparklineColors.Series
                                RCBSparklineColor.Color = SelectedSparkline.SeriesColor
                            Case SparklineColors.Negative
                                RCBSparklineColor.Color = SelectedSparkline.NegativeColor
                        End Select
                    End If
            End Select

            ' Reached by every branch above, including the display-only color case. The
            ' sparkline's settings are reapplied to the ribbon or model first, and then the
            ' selected object redraws its sparklines.
            ApplySparklineInfo(SelectedSparkline)
            ' The redraw comes after ApplySparklineInfo so the object draws with the values that
            ' were just set.
            SelectedObject.RefreshSparklines()
        End If
    End Sub

#End Region

End Class
