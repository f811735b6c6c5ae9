Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    ''' <summary>
    ''' An insert-function button (PrepareInsertFunctionMenus) shows, or on a second click takes off, the grid function
    ''' of its Tag's show mode beside the current pivot table's data, sparklines included (PivotTable.ShowData); shown
    ''' sparklines are shown in the Sparkline tab (InitialiseSparklinesMenu, which the first commit's handler asked for as
    ''' SetSparkline).
    ''' </summary>
    Private Sub OnInsertFunctionsAs(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' A Dynamic Functions toggle (no show mode) flips the table's dynamic line of its function and side.
        If Me.PivotTable IsNot Nothing Then
            Select Case True
                Case MySender Is RTBDynamicFunctionsSumsTop
                    Me.PivotTable.ShowDynamicSumsTop = Not Me.PivotTable.ShowDynamicSumsTop
                Case MySender Is RTBDynamicFunctionsSumsBottom
                    Me.PivotTable.ShowDynamicSumsBottom = Not Me.PivotTable.ShowDynamicSumsBottom
                Case MySender Is RTBDynamicFunctionsSumsLeft
                    Me.PivotTable.ShowDynamicSumsLeft = Not Me.PivotTable.ShowDynamicSumsLeft
                Case MySender Is RTBDynamicFunctionsSumsRight
                    Me.PivotTable.ShowDynamicSumsRight = Not Me.PivotTable.ShowDynamicSumsRight
                Case MySender Is RTBDynamicFunctionsAverageTop
                    Me.PivotTable.ShowDynamicAverageTop = Not Me.PivotTable.ShowDynamicAverageTop
                Case MySender Is RTBDynamicFunctionsAverageBottom
                    Me.PivotTable.ShowDynamicAverageBottom = Not Me.PivotTable.ShowDynamicAverageBottom
                Case MySender Is RTBDynamicFunctionsAverageLeft
                    Me.PivotTable.ShowDynamicAverageLeft = Not Me.PivotTable.ShowDynamicAverageLeft
                Case MySender Is RTBDynamicFunctionsAverageRight
                    Me.PivotTable.ShowDynamicAverageRight = Not Me.PivotTable.ShowDynamicAverageRight
            End Select
        End If
        Dim MyButton As RibbonToggleButton = TryCast(MySender, RibbonToggleButton)
        If MyButton Is Nothing OrElse Not TypeOf MyButton.Tag Is PivotShowMode OrElse Me.PivotTable Is Nothing Then Return
        Me.PivotTable.ShowData(CType(MyButton.Tag, PivotShowMode))
        If MyButton.Pressed AndAlso MyButton.Tag.ToString().StartsWith("SparkLines") Then Me.InitialiseSparklinesMenu(Me.PivotTable, CType([Enum].Parse(GetType(SparklinePosition), MyButton.Tag.ToString().Substring("SparkLines".Length)), SparklinePosition))
    End Sub

    ''' <summary>What a table's new sparkline starts with: the colour of its series (a new SparklineInfo's).</summary>
    Private NotInheritable Class SparklineStartSettings
        Public ReadOnly Property Color As Color = New SparklineInfo().SparkLineColor
    End Class

    ''' <summary>The settings the Sparkline tab's colour picker starts from (CreateSparklinesMenu).</summary>
    Private ReadOnly SparklineSettings As New SparklineStartSettings()

    ''' <summary>The Sparkline tab's side buttons, in SparklinePosition's order (Left, Right, Top, Bottom).</summary>
    Private Function SparklineSideButtons() As RibbonToggleButton()
        Return {RTBSparklineLeft, RTBSparklineRight, RTBSparklineTop, RTBSparklineBottom}
    End Function

    ''' <summary>The Sparkline tab's type buttons, each of the type at its place in SparklineTypes.</summary>
    Private Function SparklineTypeButtons() As RibbonToggleButton()
        Return {RTBSparklineTypeLine, RTBSparklineTypeColumn, RTBSparklineTypeWinloss, RTBSparklineTypeArea, RTBSparklineTypeScatter, RTBSparklineTypeTrendLine, RTBSparklineTypeTrendColumn}
    End Function

    Private Shared ReadOnly SparklineTypes As SparklineType() = {SparklineType.Line, SparklineType.Column, SparklineType.Winloss, SparklineType.Area, SparklineType.Points, SparklineType.TrendLine, SparklineType.TrendColumn}

    ''' <summary>
    ''' The Sparkline tab shows the table's sparkline of the side (an insert-function sparklines button's, a side button's):
    ''' that side's button pressed alone, the sparkline's type pressed and its Show boxes checked.
    ''' </summary>
    Private Sub InitialiseSparklinesMenu(ByVal MySender As ISparklineInfo, ByVal MyPosition As SparklinePosition)
        If MySender Is Nothing Then Return
        Dim MySparkline As SparklineInfo = MySender.SparklineGraph(MyPosition, Nothing)
        mvarStyleFieldChanged = True
        For MyIndex As Integer = 0 To 3
            SparklineSideButtons()(MyIndex).Pressed = (MyIndex = CInt(MyPosition))
        Next
        For MyIndex As Integer = 0 To SparklineTypes.Length - 1
            SparklineTypeButtons()(MyIndex).Pressed = (MySparkline.Type = SparklineTypes(MyIndex))
        Next
        RTBSparklineShowHigh.Pressed = MySparkline.ShowHigh
        RTBSparklineShowLow.Pressed = MySparkline.ShowLow
        RTBSparklineShowNegative.Pressed = MySparkline.ShowNegative
        RTBSparklineShowFirst.Pressed = MySparkline.ShowFirst
        RTBSparklineShowLast.Pressed = MySparkline.ShowLast
        RTBSparklineShowMarkers.Pressed = MySparkline.ShowMarkers
        RTBSparklineShowAxis.Pressed = MySparkline.DrawAxisX
        mvarStyleFieldChanged = False
    End Sub

    ''' <summary>
    ''' A Sparkline tab control (CreateSparklinesMenu) sets the current pivot table's sparkline of its side (a side
    ''' button's, else the pressed one's): a type button its type, a Show box its points or axis, the colour picker the
    ''' colour of the part chosen in the colours list; a colours list entry shows its part's colour in the picker. The tab
    ''' shows the sparkline again (InitialiseSparklinesMenu) and the table draws it again.
    ''' </summary>
    Private Sub OnSparklineClick(ByVal MySender As Object, ByVal e As System.EventArgs)
        If mvarStyleFieldChanged OrElse Me.PivotTable Is Nothing Then Return
        Dim MySide As Integer = Array.IndexOf(SparklineSideButtons(), MySender)
        If MySide < 0 Then MySide = Math.Max(0, Array.FindIndex(SparklineSideButtons(), Function(b) b.Pressed))
        Dim MySparkline As SparklineInfo = Me.PivotTable.SparklineGraph(CType(MySide, SparklinePosition), Nothing)
        Dim MyType As Integer = Array.IndexOf(SparklineTypeButtons(), MySender)
        If MyType >= 0 Then MySparkline.Type = SparklineTypes(MyType)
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
        Me.InitialiseSparklinesMenu(Me.PivotTable, CType(MySide, SparklinePosition))
        Me.PivotTable.Invalidate()
    End Sub

End Class
