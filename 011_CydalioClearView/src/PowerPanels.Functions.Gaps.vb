Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    ''' <summary>
    ''' An insert-function button (PrepareInsertFunctionMenus) shows, or on a second click takes off, the grid function
    ''' of its Tag's show mode beside the current pivot table's data, sparklines included (PivotTable.ShowData).
    ''' </summary>
    Private Sub OnInsertFunctionsAs(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim MyButton As RibbonToggleButton = TryCast(MySender, RibbonToggleButton)
        If MyButton Is Nothing OrElse Not TypeOf MyButton.Tag Is PivotShowMode OrElse Me.PivotTable Is Nothing Then Return
        Me.PivotTable.ShowData(CType(MyButton.Tag, PivotShowMode))
    End Sub

    ''' <summary>What a table's new sparkline starts with: the colour of its series (a new SparklineInfo's).</summary>
    Private NotInheritable Class SparklineStartSettings
        Public ReadOnly Property Color As Color = New SparklineInfo().SparkLineColor
    End Class

    ''' <summary>The settings the Sparkline tab's colour picker starts from (CreateSparklinesMenu).</summary>
    Private ReadOnly SparklineSettings As New SparklineStartSettings()

    ''' <summary>
    ''' A Sparkline tab control (CreateSparklinesMenu) sets the current pivot table's sparkline of the chosen side
    ''' (a side button, which stays the only one pressed; else the first side whose insert-function sparklines are
    ''' shown): a type button its type, a Show box its points or axis, the colour picker the colour of the part chosen
    ''' in the colours list; a colours list entry shows its part's colour in the picker. The table draws it again.
    ''' </summary>
    Private Sub OnSparklineClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        If mvarStyleFieldChanged OrElse Me.PivotTable Is Nothing Then Return
        Dim MySides As RibbonToggleButton() = {RTBSparklineLeft, RTBSparklineRight, RTBSparklineTop, RTBSparklineBottom}
        If Array.IndexOf(MySides, MySender) >= 0 Then Array.ForEach(MySides, Sub(b) b.Pressed = b Is MySender)
        Dim MySide As Integer = Array.FindIndex(MySides, Function(b) b.Pressed)
        If MySide < 0 Then MySide = Math.Max(0, Array.FindIndex({RTBStaticFunctionsSparklinesLeft, RTBStaticFunctionsSparklinesRight, RTBStaticFunctionsSparklinesTop, RTBStaticFunctionsSparklinesBottom}, Function(b) b.Pressed))
        Dim MySparkline As SparklineInfo = Me.PivotTable.SparklineGraph(CType(MySide, SparklinePosition), Nothing)
        Dim MyType As Integer = Array.IndexOf({RTBSparklineTypeLine, RTBSparklineTypeColumn, RTBSparklineTypeWinloss, RTBSparklineTypeArea, RTBSparklineTypeScatter, RTBSparklineTypeTrendLine, RTBSparklineTypeTrendColumn}, MySender)
        If MyType >= 0 Then MySparkline.Type = {SparklineType.Line, SparklineType.Column, SparklineType.Winloss, SparklineType.Area, SparklineType.Points, SparklineType.TrendLine, SparklineType.TrendColumn}(MyType)
        If MySender Is RTBSparklineShowHigh Then MySparkline.ShowHigh = RTBSparklineShowHigh.Pressed
        If MySender Is RTBSparklineShowLow Then MySparkline.ShowLow = RTBSparklineShowLow.Pressed
        If MySender Is RTBSparklineShowNegative Then MySparkline.ShowNegative = RTBSparklineShowNegative.Pressed
        If MySender Is RTBSparklineShowFirst Then MySparkline.ShowFirst = RTBSparklineShowFirst.Pressed
        If MySender Is RTBSparklineShowLast Then MySparkline.ShowLast = RTBSparklineShowLast.Pressed
        If MySender Is RTBSparklineShowMarkers Then MySparkline.ShowMarkers = RTBSparklineShowMarkers.Pressed
        If MySender Is RTBSparklineShowAxis Then MySparkline.DrawAxisX = RTBSparklineShowAxis.Pressed
        ' A colour part's property: SparkLineColor, HighColor ... NegativeColor; the marker's is PointColor.
        Dim MyPart As Object = If(MySender Is RCBSparklineColor, RCBSparklineColors.SelectedItem?.Tag, TryCast(MySender, RibbonButton)?.Tag)
        If TypeOf MyPart Is SparklineColors Then
            Dim MyProperty As String = If(CType(MyPart, SparklineColors) = SparklineColors.Marker, "Point", MyPart.ToString()) & "Color"
            mvarStyleFieldChanged = True
            If MySender Is RCBSparklineColor Then CallByName(MySparkline, MyProperty, CallType.Let, RCBSparklineColor.Color) Else RCBSparklineColor.Color = CType(CallByName(MySparkline, MyProperty, CallType.Get), Color)
            mvarStyleFieldChanged = False
        End If
        Me.PivotTable.Invalidate()
    End Sub

End Class
