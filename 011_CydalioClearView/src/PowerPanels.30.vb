' Builds the chart legend drop-down menu on demand and handles its toggle buttons, each of which
' changes a legend property on the form's pivot graph. Every handler writes to the graph first,
' then sets the button's Pressed state from what the graph reports, so the ribbon follows the
' chart. The menu items are created only when the menu is empty. Handlers exit without changes
' when no pivot graph is available.
Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Fills the legend menu with fifteen items, in this display order: visibility and reversed
    ''' toggles, a compass label with four direction toggles, an orientation label with five
    ''' toggles, and a "More" label with the style button.
    ''' </summary>
    Private Sub CreateLegendMenus()
        ' Once any item is present, a second call returns early. Without this, the menu would get
        ' duplicate items, and the fields would point at new objects while the old ones stayed
        ' displayed.
        If Me.RMGraphLegends.Items.Count > 0 Then
            Exit Sub
        End If

        ' The Handles clauses below require these fields to be WithEvents. Assigning new instances
        ' here is what attaches the click handlers to the items being added.
        Me.RTBLegendVisible = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBLegendReversed = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RLLegendCompass = New C1.Win.C1Ribbon.RibbonLabel
        Me.RTBLegendCompassNorth = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBLegendCompassSouth = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBLegendCompassEast = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBLegendCompassWest = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RibbonLabel18 = New C1.Win.C1Ribbon.RibbonLabel
        Me.RTBLegendOrientationAuto = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBLegendOrientationVertical = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBLegendOrientationHorizontal = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBLegendOrientationHorizontalVariable = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RTBLegendOrientationVerticalVariable = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RLLegendMore = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBLegendStyle = New C1.Win.C1Ribbon.RibbonButton

        ' Legends Menu
        Me.RMGraphLegends.Items.Add(Me.RTBLegendVisible)
        ' The order of these Add calls is the order the items appear in the menu. The labels act
        ' as section headings only because of where they sit.
        Me.RMGraphLegends.Items.Add(Me.RTBLegendReversed)
        Me.RMGraphLegends.Items.Add(Me.RLLegendCompass)
        Me.RMGraphLegends.Items.Add(Me.RTBLegendCompassNorth)
        Me.RMGraphLegends.Items.Add(Me.RTBLegendCompassSouth)
        Me.RMGraphLegends.Items.Add(Me.RTBLegendCompassEast)
        Me.RMGraphLegends.Items.Add(Me.RTBLegendCompassWest)
        Me.RMGraphLegends.Items.Add(Me.RibbonLabel18)
        Me.RMGraphLegends.Items.Add(Me.RTBLegendOrientationAuto)
        Me.RMGraphLegends.Items.Add(Me.RTBLegendOrientationVertical)
        Me.RMGraphLegends.Items.Add(Me.RTBLegendOrientationHorizontal)
        Me.RMGraphLegends.Items.Add(Me.RTBLegendOrientationHorizontalVariable)
        Me.RMGraphLegends.Items.Add(Me.RTBLegendOrientationVerticalVariable)
        Me.RMGraphLegends.Items.Add(Me.RLLegendMore)
        Me.RMGraphLegends.Items.Add(Me.RBLegendStyle)

        ' The Name strings repeat the field names. Text is what the user sees in the menu.
        Me.RMGraphLegends.Name = "RMGraphLegends"
        Me.RMGraphLegends.Text = "Legends"

        Me.RTBLegendVisible.Name = "RTBLegendVisible"
        Me.RTBLegendVisible.Text = "Show/Hide Legends"

        Me.RTBLegendReversed.Name = "RTBLegendReversed"
        Me.RTBLegendReversed.Text = "Reversed"

        Me.RLLegendCompass.Name = "RLLegendCompass"
        Me.RLLegendCompass.Text = "Compass"

        Me.RTBLegendCompassNorth.Name = "RTBLegendCompassNorth"
        Me.RTBLegendCompassNorth.Text = "North"

        Me.RTBLegendCompassSouth.Name = "RTBLegendCompassSouth"
        Me.RTBLegendCompassSouth.Text = "South"

        Me.RTBLegendCompassEast.Name = "RTBLegendCompassEast"
        Me.RTBLegendCompassEast.Text = "East"

        Me.RTBLegendCompassWest.Name = "RTBLegendCompassWest"
        Me.RTBLegendCompassWest.Text = "West"

        'Orientation Menu
        Me.RibbonLabel18.Name = "RibbonLabel18"
        Me.RibbonLabel18.Text = "Orientation"

        Me.RTBLegendOrientationAuto.Name = "RTBLegendOrientationAuto"
        Me.RTBLegendOrientationAuto.Text = "Auto"

        Me.RTBLegendOrientationVertical.Name = "RTBLegendOrientationVertical"
        Me.RTBLegendOrientationVertical.Text = "Vertical"

        Me.RTBLegendOrientationHorizontal.Name = "RTBLegendOrientationHorizontal"
        Me.RTBLegendOrientationHorizontal.Text = "Horizontal"

        Me.RTBLegendOrientationHorizontalVariable.Name = "RTBLegendOrientationHorizontalVariable"
        Me.RTBLegendOrientationHorizontalVariable.Text = "HorizontalVariableItemWidth"

        Me.RTBLegendOrientationVerticalVariable.Name = "RTBLegendOrientationVerticalVariable"
        Me.RTBLegendOrientationVerticalVariable.Text = "VerticalVariableItemHeight"

        'More Button
        Me.RLLegendMore.Name = "RLLegendMore"
        Me.RLLegendMore.Text = "More"

        Me.RBLegendStyle.Name = "RBLegendStyle"
        Me.RBLegendStyle.Text = "Style..."

    End Sub






    ''' <summary>
    ''' Flips the legend's Reversed flag. The button state is then read back from the graph rather
    ''' than from the button's own toggle, so the two cannot drift apart.
    ''' </summary>
    Private Sub OnLegendReversed(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTBLegendReversed.Click
        Dim MyGraph As PivotGraph

        MyGraph = Me.PivotGraph
        If IsNothing(MyGraph) Then
            Exit Sub
        End If

        MyGraph.Legend.Reversed = Not MyGraph.Legend.Reversed
        Me.RTBLegendReversed.Pressed = MyGraph.Legend.Reversed
    End Sub

    ''' <summary>
    ''' Shows or hides the legend by inverting the graph's current Visible value. The button's
    ''' pressed state is then set to match the result.
    ''' </summary>
    Private Sub OnLegendVisible(ByVal sender As Object, ByVal e As System.EventArgs) Handles RTBLegendVisible.Click
        Dim MyGraph As PivotGraph

        MyGraph = Me.PivotGraph
        If IsNothing(MyGraph) Then
            Exit Sub
        End If

        MyGraph.Legend.Visible = Not MyGraph.Legend.Visible
        Me.RTBLegendVisible.Pressed = MyGraph.Legend.Visible
    End Sub

    ''' <summary>
    ''' One handler serves all four compass buttons and makes them act as a radio group. Example:
    ''' clicking East while North is pressed sets the legend compass to East and leaves only East
    ''' pressed.
    ''' </summary>
    Private Sub OnLegendCompass(ByVal MySender As Object, ByVal e As System.EventArgs) Handles RTBLegendCompassNorth.Click, RTBLegendCompassSouth.Click, RTBLegendCompassEast.Click, RTBLegendCompassWest.Click
        Dim MyGraph As PivotGraph

        ' With no sender there is no way to tell which direction was chosen, so nothing is
        ' changed.
        If IsNothing(MySender) Then
            Exit Sub
        End If

        MyGraph = Me.PivotGraph
        If IsNothing(MyGraph) Then
            Exit Sub
        End If

        ' All four are cleared first so that the block below leaves at most one button pressed.
        Me.RTBLegendCompassNorth.Pressed = False
        Me.RTBLegendCompassSouth.Pressed = False
        Me.RTBLegendCompassEast.Pressed = False
        Me.RTBLegendCompassWest.Pressed = False

        ' Select Case True with Is compares object references to find which button raised the
        ' click. A sender matching none of the four leaves the compass unchanged.
        Select Case True
            Case MySender Is Me.RTBLegendCompassNorth
                MyGraph.Legend.Compass = C1.Win.C1Chart.CompassEnum.North
            Case MySender Is Me.RTBLegendCompassSouth
                MyGraph.Legend.Compass = C1.Win.C1Chart.CompassEnum.South
            Case MySender Is Me.RTBLegendCompassEast
                MyGraph.Legend.Compass = C1.Win.C1Chart.CompassEnum.East
            Case MySender Is Me.RTBLegendCompassWest
                MyGraph.Legend.Compass = C1.Win.C1Chart.CompassEnum.West
        End Select

        ' Pressed state comes from the graph's compass after assignment, not from the sender. Any
        ' compass value other than these four leaves every button unpressed.
        Select Case MyGraph.Legend.Compass
            Case C1.Win.C1Chart.CompassEnum.North
                Me.RTBLegendCompassNorth.Pressed = True
            Case C1.Win.C1Chart.CompassEnum.South
                Me.RTBLegendCompassSouth.Pressed = True
            Case C1.Win.C1Chart.CompassEnum.East
                Me.RTBLegendCompassEast.Pressed = True
            Case C1.Win.C1Chart.CompassEnum.West
                Me.RTBLegendCompassWest.Pressed = True
        End Select

    End Sub
End Class
