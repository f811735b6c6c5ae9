Imports C1.Win.C1Chart

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Legend Specific Events"

#Region "Private Function"

    ''' <summary>
    ''' Builds the legend menu once. The menu's item count is the only guard, so nothing else
    ''' may add items to RMGraphLegends before this runs. Otherwise the entries are never
    ''' created and the fields stay unset.
    ''' </summary>
    Private Sub CreateLegendMenus()
        ' A second call would otherwise add a second copy of every entry and point the fields
        ' at the newer copies only.
        If Me.RMGraphLegends.Items.Count > 0 Then Return
        Me.RTBLegendVisible = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLegendReversed = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RLLegendCompass = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RTBLegendCompassNorth = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLegendCompassSouth = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLegendCompassEast = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLegendCompassWest = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RibbonLabel18 = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RTBLegendOrientationAuto = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLegendOrientationVertical = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLegendOrientationHorizontal = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLegendOrientationHorizontalVariable = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RTBLegendOrientationVerticalVariable = New C1.Win.C1Ribbon.RibbonToggleButton()
        Me.RLLegendMore = New C1.Win.C1Ribbon.RibbonLabel()
        Me.RBLegendStyle = New C1.Win.C1Ribbon.RibbonButton()
        ' Add order is the display order. Each label goes in ahead of the buttons it heads, so
        ' a new entry must be inserted inside its group.
        Me.RMGraphLegends.Items.Add(Me.RTBLegendVisible)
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
        '
        'RMGraphLegends
        '
        Me.RMGraphLegends.Name = "RMGraphLegends"
        Me.RMGraphLegends.Text = "Legends"
        '
        ' RTBLegendVisible
        '
        Me.RTBLegendVisible.Name = "RTBLegendVisible"
        Me.RTBLegendVisible.Text = "Show/Hide Legends"
        '
        ' RTBLegendReversed
        '
        Me.RTBLegendReversed.Name = "RTBLegendReversed"
        Me.RTBLegendReversed.Text = "Reversed"
        '
        ' RLLegendCompass
        '
        Me.RLLegendCompass.Name = "RLLegendCompass"
        Me.RLLegendCompass.Text = "Compass"
        '
        ' RTBLegendCompassNorth
        '
        Me.RTBLegendCompassNorth.Name = "RTBLegendCompassNorth"
        Me.RTBLegendCompassNorth.Text = "North"
        '
        ' RTBLegendCompassSouth
        '
        Me.RTBLegendCompassSouth.Name = "RTBLegendCompassSouth"
        Me.RTBLegendCompassSouth.Text = "South"
        '
        ' RTBLegendCompassEast
        '
        Me.RTBLegendCompassEast.Name = "RTBLegendCompassEast"
        Me.RTBLegendCompassEast.Text = "East"
        '
        ' RTBLegendCompassWest
        '
        Me.RTBLegendCompassWest.Name = "RTBLegendCompassWest"
        Me.RTBLegendCompassWest.Text = "West"
        '
        ' RibbonLabel18
        '
        Me.RibbonLabel18.Name = "RibbonLabel18"
        Me.RibbonLabel18.Text = "Orientation"
        '
        ' RTBLegendOrientationAuto
        '
        Me.RTBLegendOrientationAuto.Name = "RTBLegendOrientationAuto"
        Me.RTBLegendOrientationAuto.Text = "Auto"
        '
        ' RTBLegendOrientationVertical
        '
        Me.RTBLegendOrientationVertical.Name = "RTBLegendOrientationVertical"
        Me.RTBLegendOrientationVertical.Text = "Vertical"
        '
        ' RTBLegendOrientationHorizontal
        '
        Me.RTBLegendOrientationHorizontal.Name = "RTBLegendOrientationHorizontal"
        Me.RTBLegendOrientationHorizontal.Text = "Horizontal"
        '
        ' RTBLegendOrientationHorizontalVariable
        '
        Me.RTBLegendOrientationHorizontalVariable.Name = "RTBLegendOrientationHorizontalVariable"
        Me.RTBLegendOrientationHorizontalVariable.Text = "HorizontalVariableItemWidth"
        '
        ' RTBLegendOrientationVerticalVariable
        '
        Me.RTBLegendOrientationVerticalVariable.Name = "RTBLegendOrientationVerticalVariable"
        Me.RTBLegendOrientationVerticalVariable.Text = "VerticalVariableItemHeight"
        '
        ' RLLegendMore
        '
        Me.RLLegendMore.Name = "RLLegendMore"
        Me.RLLegendMore.Text = "More"
        '
        ' RBLegendStyle
        '
        Me.RBLegendStyle.Name = "RBLegendStyle"
        Me.RBLegendStyle.Text = "Style..."
    End Sub

    ''' <summary>
    ''' Flips the legend order of the chart on the active tab. The chart is read from the tab's
    ''' Tag, which must be Nothing or a PivotGraph; any other type makes CType throw.
    ''' </summary>
    Private Sub OnLegendReversed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim G As Cydalio.Win.OLAP.PivotGraph
        If Me.Ribbon.ActiveTab Is Nothing Then Return
        G = CType(Me.Ribbon.ActiveTab.Tag, Cydalio.Win.OLAP.PivotGraph)
        If G Is Nothing Then Return
        ' Toggles from the chart's own state, not the button's, then copies it back so the
        ' check always matches the chart.
        G.Legend.Reversed = Not G.Legend.Reversed
        Me.RTBLegendReversed.Checked = G.Legend.Reversed
    End Sub

    ''' <summary>
    ''' Toggles legend visibility on the active tab's chart. It returns without change when
    ''' there is no tab or no chart.
    ''' </summary>
    Private Sub OnLegendVisible(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim G As Cydalio.Win.OLAP.PivotGraph
        If Me.Ribbon.ActiveTab Is Nothing Then Return
        G = CType(Me.Ribbon.ActiveTab.Tag, Cydalio.Win.OLAP.PivotGraph)
        If G Is Nothing Then Return
        ' The check is set from the negated chart state first and the chart follows the check.
        ' The result equals a plain toggle of Legend.Visible, so the button cannot drift from
        ' the chart.
        Me.RTBLegendVisible.Checked = Not G.Legend.Visible
        G.Legend.Visible = Me.RTBLegendVisible.Checked
    End Sub

    ''' <summary>
    ''' Moves the legend to the side named by the clicked compass button and makes that button
    ''' the only one checked.
    ''' </summary>
    Private Sub OnLegendCompass(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim G As Cydalio.Win.OLAP.PivotGraph
        ' Returns before any check is cleared, so a call with no sender leaves the buttons as
        ' they were.
        If MySender Is Nothing Then Return
        If Me.Ribbon.ActiveTab Is Nothing Then Return
        G = CType(Me.Ribbon.ActiveTab.Tag, Cydalio.Win.OLAP.PivotGraph)
        If G Is Nothing Then Return

        ' All four are cleared first so that at most one ends up checked, giving radio-button
        ' behaviour from toggle buttons.
        RTBLegendCompassNorth.Checked = False
        RTBLegendCompassSouth.Checked = False
        RTBLegendCompassEast.Checked = False
        RTBLegendCompassWest.Checked = False

        ' The first case whose sender matches wins. If the sender is none of the four, Compass
        ' is left unchanged and the next block only restores its check.
        Select Case True
            Case MySender Is Me.RTBLegendCompassNorth
                G.Legend.Compass = C1.Win.C1Chart.CompassEnum.North
            Case MySender Is Me.RTBLegendCompassSouth
                G.Legend.Compass = C1.Win.C1Chart.CompassEnum.South
            Case MySender Is Me.RTBLegendCompassEast
                G.Legend.Compass = C1.Win.C1Chart.CompassEnum.East
            Case MySender Is Me.RTBLegendCompassWest
                G.Legend.Compass = C1.Win.C1Chart.CompassEnum.West
        End Select

        ' Checks are taken from the value the chart now holds, not from the sender, so the
        ' menu shows the legend's actual position.
        Select Case G.Legend.Compass
            Case C1.Win.C1Chart.CompassEnum.North
                RTBLegendCompassNorth.Checked = True
            Case C1.Win.C1Chart.CompassEnum.South
                RTBLegendCompassSouth.Checked = True
            Case C1.Win.C1Chart.CompassEnum.East
                RTBLegendCompassEast.Checked = True
            Case C1.Win.C1Chart.CompassEnum.West
                RTBLegendCompassWest.Checked = True
        End Select

    End Sub
#End Region
#End Region


#Region "C1RibbonForm ImageList Declaration"
#End Region

End Class
