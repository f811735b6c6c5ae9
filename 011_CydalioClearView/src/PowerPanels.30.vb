Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP
Imports Cydalio.Solutions

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IRankTrendTableEvents, IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Builds the legend menu items once. Any existing item means the menu is already built, so a
    ''' second call returns without change.
    ''' </summary>
    Private Sub CreateLegendMenus()
        ' Without this check a repeat call would add a second copy of every entry and repoint the
        ' fields at the new copies, cutting the fields off from the first set.
        If Me.RMGraphLegends.Items.Count > 0 Then
            Exit Sub
        End If

        ' Every field is created before any Add, since the fields are Nothing until then. The Add
        ' order below is the order shown in the menu: visibility, reversed, compass heading with
        ' four sides, orientation heading with five choices, then the style button.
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





End Class
