' Binds a user control to one series of a pivot graph and fills the pickers used to show that
' series' style. InitialiseStyles lists the series labels of the chart group for the current axis,
' and fills each style combo box once from a chart enumeration. It then takes the pivot series at
' the combo's selected index and calls LoadSeriesStyle. While this runs, mvarFirstPass is True,
' which stops the selection-changed handler from reacting to the rebuilt list. After that, the
' handler repeats the same lookup whenever the user picks another series.
Imports Cydalio.Win.OLAP
Imports Cydalio.Common.Graph
Imports C1.Win.C1InputPanel
Imports C1.Win.C1Chart

Partial Public Class GraphSeriesStyleSource
    Inherits System.Windows.Forms.UserControl

    Friend Sub InitialiseStyles(ByRef MyPivotGraph2D As PivotGraph)
        Dim objChartSeries As C1.Win.C1Chart.ChartDataSeries
        Dim objChartGroup As C1.Win.C1Chart.ChartGroup
        Dim MyPivotSeries As PivotGraphChartDataSeries

        ' The flag must be raised before the combo is cleared and refilled, because those changes
        ' fire SelectedIndexChanged and the handler exits while it is True.
        mvarFirstPass = True
        mvarPivotGraph2D = MyPivotGraph2D
        ' Reset so that a failed lookup below leaves Series as Nothing rather than a series from
        ' an earlier graph.
        mvarSeries = Nothing

        ' Draw the series combobox
        Try
            cboSelectedSeries.Items.Clear()

            objChartGroup = MyPivotGraph2D.ChartGroups.Group0
            ' Choosing the Y2 axis switches to Group1, and the same flag picks ChartDataSeries1
            ' below, so the combo index is used against the pivot list for the same axis.
            If MyPivotGraph2D.IsAxisY2Selected Then objChartGroup = MyPivotGraph2D.ChartGroups.Group1

            ' When the group has no series, the combo keeps no selection, so the lookup below
            ' receives an index of -1.
            If objChartGroup.ChartData.SeriesList.Count > 0 Then
                For Each objChartSeries In objChartGroup.ChartData.SeriesList
                    cboSelectedSeries.Items.Add(New InputOption(objChartSeries.Label))
                Next objChartSeries

                cboSelectedSeries.SelectedIndex = 0
            End If

        Catch ex As Exception
        End Try

        ' One Try covers all six lists, so an exception in one of them leaves the lists after it
        ' unfilled.
        Try
            ' Select chart series type
            With CboDisplay
                ' Each list is filled only while it is empty, so later calls keep its items and
                ' its current selection.
                If .Items.Count = 0 Then
                    ' Only the display-type list is set to DropDownList here, which restricts it
                    ' to its listed values.
                    .DropDownStyle = InputComboBoxStyle.DropDownList

                    Dim objSeriesDisplayType As C1.Win.C1Chart.SeriesDisplayEnum

                    For Each objSeriesDisplayType In [Enum].GetValues(GetType(C1.Win.C1Chart.SeriesDisplayEnum))
                        ' Items are the enum member names, in the order Enum.GetValues returns
                        ' them (sorted by underlying value), and index 0 is preselected.
                        .Items.Add(New InputOption(objSeriesDisplayType.ToString))
                    Next objSeriesDisplayType
                    .SelectedIndex = 0
                End If
            End With

            With CboFillStyle
                If .Items.Count = 0 Then
                    Dim objSeriesDisplayType As C1.Win.C1Chart.FillTypeEnum

                    For Each objSeriesDisplayType In [Enum].GetValues(GetType(C1.Win.C1Chart.FillTypeEnum))
                        .Items.Add(New InputOption(objSeriesDisplayType.ToString))
                    Next objSeriesDisplayType
                    .SelectedIndex = 0
                End If
            End With

            With cboGradient
                If .Items.Count = 0 Then
                    Dim objSeriesDisplayType As C1.Win.C1Chart.GradientStyleEnum

                    For Each objSeriesDisplayType In [Enum].GetValues(GetType(C1.Win.C1Chart.GradientStyleEnum))
                        .Items.Add(New InputOption(objSeriesDisplayType.ToString))
                    Next objSeriesDisplayType
                    .SelectedIndex = 0
                End If
            End With

            With cboHatch
                If .Items.Count = 0 Then
                    Dim objSeriesDisplayType As C1.Win.C1Chart.HatchStyleEnum

                    For Each objSeriesDisplayType In [Enum].GetValues(GetType(C1.Win.C1Chart.HatchStyleEnum))
                        .Items.Add(New InputOption(objSeriesDisplayType.ToString))
                    Next objSeriesDisplayType
                    .SelectedIndex = 0
                End If
            End With

            With CboPattern
                If .Items.Count = 0 Then
                    Dim objSeriesDisplayType As C1.Win.C1Chart.LinePatternEnum

                    For Each objSeriesDisplayType In [Enum].GetValues(GetType(C1.Win.C1Chart.LinePatternEnum))
                        .Items.Add(New InputOption(objSeriesDisplayType.ToString))
                    Next objSeriesDisplayType
                    .SelectedIndex = 0
                End If
            End With

            With CboShape
                If .Items.Count = 0 Then
                    Dim objSeriesDisplayType As C1.Win.C1Chart.SymbolShapeEnum

                    For Each objSeriesDisplayType In [Enum].GetValues(GetType(C1.Win.C1Chart.SymbolShapeEnum))
                        .Items.Add(New InputOption(objSeriesDisplayType.ToString))
                    Next objSeriesDisplayType
                    .SelectedIndex = 0
                End If
            End With
        Catch ex As Exception
        End Try

        ' PivotGraph2D returns the field set above, so this tests the argument passed in.
        If PivotGraph2D IsNot Nothing Then
            Try
                If mvarPivotGraph2D.PivotGraphSetting IsNot Nothing Then
                    If mvarPivotGraph2D.PivotGraphSetting IsNot Nothing Then
                        If mvarPivotGraph2D.PivotGraphSetting IsNot Nothing Then
                            MyPivotSeries = Nothing

                            If PivotGraph2D.IsAxisY2Selected Then
                                MyPivotSeries = mvarPivotGraph2D.PivotGraphSetting.PivotGraphChart.ChartDataSeries1
                            Else
                                MyPivotSeries = mvarPivotGraph2D.PivotGraphSetting.PivotGraphChart.ChartDataSeries0
                            End If

                            If MyPivotSeries IsNot Nothing Then
                                ' The combo index goes straight into the pivot series list. For
                                ' example, selecting the third label gives index 2, which picks
                                ' Series(2) of that axis.
                                mvarSeries = MyPivotSeries.Series(cboSelectedSeries.SelectedIndex)
                                LoadSeriesStyle()
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        ' Cleared only at the end, so that selections the user makes from now on reach the
        ' handler.
        mvarFirstPass = False
    End Sub

    ''' <summary>
    ''' Holds the graph passed to the last InitialiseStyles call, or Nothing before the first call.
    ''' </summary>
    Public ReadOnly Property PivotGraph2D() As PivotGraph
        Get
            PivotGraph2D = mvarPivotGraph2D
        End Get
    End Property

    ''' <summary>
    ''' The pivot series whose style is loaded, or Nothing when the last lookup failed.
    ''' </summary>
    Public ReadOnly Property Series() As PivotGraphSeries
        Get
            Series = mvarSeries
        End Get
    End Property

    Private Sub CboSelectedSeries_SelectedIndexChanged(ByVal MySender As Object, ByVal e As System.EventArgs) Handles CboSelectedSeries.SelectedIndexChanged
        Dim MyPivotSeries As PivotGraphChartDataSeries

        ' Ignores the selection changes raised while InitialiseStyles rebuilds the list.
        If mvarFirstPass Then
            Exit Sub
        End If

        If PivotGraph2D Is Nothing Then
            Exit Sub
        End If

        ' SelectedIndex is -1 when the combo has no selection, so there is no series to look up.
        If cboSelectedSeries.SelectedIndex < 0 Then
            Exit Sub
        End If

        ' Cleared before the lookup so that an exception leaves Series as Nothing instead of the
        ' previously chosen series.
        mvarSeries = Nothing

        Try
            If mvarPivotGraph2D.PivotGraphSetting IsNot Nothing Then
                If mvarPivotGraph2D.PivotGraphSetting IsNot Nothing Then
                    If mvarPivotGraph2D.PivotGraphSetting IsNot Nothing Then
                        MyPivotSeries = Nothing

                        ' Uses the same axis rule as InitialiseStyles, so the index maps to the
                        ' series list shown in the combo.
                        If PivotGraph2D.IsAxisY2Selected Then
                            MyPivotSeries = mvarPivotGraph2D.PivotGraphSetting.PivotGraphChart.ChartDataSeries1
                        Else
                            MyPivotSeries = mvarPivotGraph2D.PivotGraphSetting.PivotGraphChart.ChartDataSeries0
                        End If

                        If MyPivotSeries IsNot Nothing Then
                            mvarSeries = MyPivotSeries.Series(cboSelectedSeries.SelectedIndex)
                            LoadSeriesStyle()
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
