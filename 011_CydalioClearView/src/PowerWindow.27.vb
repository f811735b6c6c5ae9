' Fills the ribbon's Legends menu with legend-related controls the first time it is needed,
' instead of at form construction. It creates each toggle button, label and button, adds them to
' RMGraphLegends in display order, then gives each a Name and caption. Labels divide the list into
' Compass, Orientation and More sections. No click handlers or chart settings are attached here,
' so these controls only take effect through code elsewhere in the class.
Imports C1.Win.C1Chart

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Legend Specific Events"

#Region "Private Function"

    ''' <summary>
    ''' Builds all fifteen menu entries; safe to call repeatedly because of the guard below.
    ''' </summary>
    Private Sub CreateLegendMenus()
        ' Any existing item means the menu was already built, so returning keeps a second call
        ' from adding duplicate entries and from replacing the field references other code may
        ' hold. If some other code had put even one item in the menu, this method adds nothing at
        ' all.
        If Me.RMGraphLegends.Items.Count > 0 Then Return
        ' The form fields are assigned here, so before the first call they hold whatever their
        ' declarations gave them.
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
        ' The order of these Add calls is the on-screen order: visible and reversed toggles, the
        ' Compass label with its four directions, the Orientation label with its five modes, then
        ' the More label and the Style button.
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
        ' Text is the caption shown for the menu itself on the ribbon.
        Me.RMGraphLegends.Text = "Legends"
        '
        ' RTBLegendVisible
        '
        Me.RTBLegendVisible.Name = "RTBLegendVisible"
        ' Each Name copies its field name, so items looked up by name match the fields.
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
        ' This label comes just before the four compass toggles in the item order, so it heads
        ' that group.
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
        ' RibbonLabel18 heads the five orientation toggles that follow it in the item order.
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
        ' These two captions spell out the full mode names, unlike the shorter field names.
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
        ' Nothing in this method handles a click on this button.
        Me.RBLegendStyle.Text = "Style..."
    End Sub



#End Region
#End Region


#Region "C1RibbonForm ImageList Declaration"
#End Region

End Class
